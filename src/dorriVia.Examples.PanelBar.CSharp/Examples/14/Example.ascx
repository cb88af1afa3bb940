<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._14.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<table cellpadding="4"><tr>
	<td valign="top">
		<dratedex:PanelBar id="panelbar14_1" runat="server" Width="160px">
			<dratedex:PanelBarGroup Label="Markup">
				<dratedex:PanelBarItemControl runat="server" Label="New window" Href="http://www.example.com/" HrefTarget="_blank" />
				<dratedex:PanelBarItemControl runat="server" Label="Red text" TextColor="Red" />
				<dratedex:PanelBarItemControl runat="server" Label="Over image" Image="/Images/14/item.gif" ImageOver="/Images/14/itemover.gif" />
			</dratedex:PanelBarGroup>
		</dratedex:PanelBar>
	</td>
	<td valign="top"><dratedex:PanelBar id="panelbar14_2" runat="server" Width="160px" /></td>
	<td valign="top"><dratedex:PanelBar id="panelbar14_3" runat="server" Width="160px" /></td>
</tr></table>
