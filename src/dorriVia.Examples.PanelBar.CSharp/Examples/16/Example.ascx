<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._16.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar16_1" runat="server" Width="200px" Font-Names="Verdana" Font-Size="8pt">
	<dratedex:PanelBarGroup Label="Outer group">
		<dratedex:PanelBarItemControl runat="server" Label="Outer item" Image="/Images/16/item.gif" ImageOver="/Images/16/itemover.gif" />
		<dratedex:PanelBarItemControl runat="server" Label="Nested bar:" />
	</dratedex:PanelBarGroup>
	<dratedex:PanelBarGroup Label="Second group">
		<dratedex:PanelBarItemControl runat="server" Label="Another item" />
	</dratedex:PanelBarGroup>
</dratedex:PanelBar>
