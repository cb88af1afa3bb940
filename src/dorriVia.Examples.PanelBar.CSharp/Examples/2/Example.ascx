<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._2.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<table cellpadding="4"><tr>
	<td valign="top"><dratedex:PanelBar id="Panelbar2_1" runat="server" Width="160px" HeaderColor="White" HeaderBackColor="#00257C" HeaderBackColorOver="#3355AA" MenuBorderColor="#00257C" ItemBackColor="#EEF2FF" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar2_2" runat="server" Width="160px" HeaderColor="White" HeaderBackColor="#2E6B30" HeaderBackColorOver="#4C9A4F" MenuBorderColor="#2E6B30" ItemBackColor="#EEFFEE" /></td>
	<td valign="top"><dratedex:PanelBar id="Panelbar2_3" runat="server" Width="160px" HeaderColor="White" HeaderBackColor="#8B1A1A" HeaderBackColorOver="#B94040" MenuBorderColor="#8B1A1A" ItemBackColor="#FFEEEE" /></td>
</tr></table>
