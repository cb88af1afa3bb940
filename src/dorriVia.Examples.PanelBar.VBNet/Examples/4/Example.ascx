<%@ Control Inherits="dorriVia.Examples.PanelBar.VBNet.Example_4" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar4" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" HeaderColor="White" HeaderBackColor="#00257C" MenuBorderColor="#00257C" />
