<%@ Page Language="C#" Inherits="dorriVia.Examples.PanelBar.CSharp._Default" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<html>
<head>
	<title>PanelBar examples</title>
	<style>
		body, td { font-family: Verdana; font-size: 8pt; }
		pre { font-size: 9pt; background-color: #F8F8F8; border: solid 1px #CCCCCC; padding: 4px; }
		.rem { color: #008000; }
		.kwrd, .html { color: #0000FF; }
		.str, .attrv { color: #A31515; }
		.attr { color: #FF0000; }
		.alt { background-color: #EEEEEE; }
	</style>
</head>
<body>
<form runat="server">
<table cellpadding="8"><tr><td valign="top">
	<dratedex:PanelBar id="PanelBar" runat="server" Width="200px" Font-Names="Verdana" Font-Size="8pt" HeaderColor="White" HeaderBackColor="#00257C" HeaderBackColorOver="#3355AA" MenuBorderColor="#00257C" ItemBackColorOver="#DDDDDD">
		<dratedex:PanelBarGroup Label="Basics">
			<dratedex:PanelBarItemControl runat="server" Label="1. Menu from an XML file" />
			<dratedex:PanelBarItemControl runat="server" Label="2. Colour schemes" />
			<dratedex:PanelBarItemControl runat="server" Label="3. Widths and fonts" />
		</dratedex:PanelBarGroup>
		<dratedex:PanelBarGroup Label="Look">
			<dratedex:PanelBarItemControl runat="server" Label="4. Header images" />
			<dratedex:PanelBarItemControl runat="server" Label="5. Item images" />
			<dratedex:PanelBarItemControl runat="server" Label="6. Header colours" />
			<dratedex:PanelBarItemControl runat="server" Label="7. Item colours" />
			<dratedex:PanelBarItemControl runat="server" Label="8. Borders" />
		</dratedex:PanelBarGroup>
		<dratedex:PanelBarGroup Label="Behaviour">
			<dratedex:PanelBarItemControl runat="server" Label="9. Single expanded menu" />
			<dratedex:PanelBarItemControl runat="server" Label="10. Group scrollers" />
			<dratedex:PanelBarItemControl runat="server" Label="11. No cookies" />
			<dratedex:PanelBarItemControl runat="server" Label="12. Label positions" />
			<dratedex:PanelBarItemControl runat="server" Label="13. Expand effects" />
		</dratedex:PanelBarGroup>
		<dratedex:PanelBarGroup Label="Building menus">
			<dratedex:PanelBarItemControl runat="server" Label="14. Markup, XML and code" />
			<dratedex:PanelBarItemControl runat="server" Label="15. Controls in items" />
			<dratedex:PanelBarItemControl runat="server" Label="16. Nested panel bars" />
		</dratedex:PanelBarGroup>
	</dratedex:PanelBar>
</td><td valign="top">
	<asp:PlaceHolder id="plhExample" runat="server" />
	<p><asp:Literal id="ltrDescription" runat="server" /></p>
	<h3>Images</h3>
	<asp:DataList id="dlImages" runat="server" RepeatDirection="Horizontal" CellPadding="4">
		<ItemTemplate><img src='<%# ResolveUrl((string)DataBinder.Eval(Container.DataItem, "ImageURL")) %>'><br><%# DataBinder.Eval(Container.DataItem, "ImageFile") %></ItemTemplate>
	</asp:DataList>
	<h3>Example.ascx</h3>
	<asp:Literal id="ltrASCX" runat="server" />
	<h3>Example.xml</h3>
	<asp:Literal id="ltrXML" runat="server" />
	<h3>Example.ascx.cs</h3>
	<asp:Literal id="ltrCodeBehind" runat="server" />
</td></tr></table>
</form>
</body>
</html>
