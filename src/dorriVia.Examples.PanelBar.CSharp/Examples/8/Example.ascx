<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._8.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<table cellpadding="4"><tr>
	<td valign="top"><dratedex:PanelBar id="Panelbar8_1" runat="server" Width="160px" BorderStyle="Solid" BorderWidth="1px" BorderColor="Black" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar8_2" runat="server" Width="160px" BorderStyle="Dashed" BorderWidth="2px" BorderColor="Gray" BackColor="#EEEEEE" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar8_3" runat="server" Width="160px" BorderStyle="Double" BorderWidth="4px" BorderColor="#00257C" /></td>
</tr></table>
