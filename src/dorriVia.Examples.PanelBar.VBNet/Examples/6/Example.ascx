<%@ Control Inherits="dorriVia.Examples.PanelBar.VBNet.Example_6" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar6" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" HeaderColor="White" HeaderColorOver="Yellow" HeaderBackColor="#5A2D82" HeaderBackColorOver="#8050B0" />
