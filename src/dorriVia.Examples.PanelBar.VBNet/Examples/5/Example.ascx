<%@ Control Inherits="dorriVia.Examples.PanelBar.VBNet.Example_5" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar5" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" />
