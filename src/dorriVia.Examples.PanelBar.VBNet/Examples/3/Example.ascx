<%@ Control Inherits="dorriVia.Examples.PanelBar.VBNet.Example_3" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<table cellpadding="4"><tr>
	<td valign="top"><dratedex:PanelBar id="Panelbar3_1" runat="server" Width="140px" Font-Names="Verdana" Font-Size="7pt" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar3_2" runat="server" Width="180px" Font-Names="Tahoma" Font-Size="8pt" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar3_3" runat="server" Width="220px" Font-Names="Arial" Font-Size="10pt" /></td>
</tr></table>
