<%@ Page AutoEventWireup="false" Inherits="dorriVia.Examples.PanelBar.VBNet._Default" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<html>
<head>
	<title>PanelBar Examples in Visual Basic</title>
	<style type="text/css">
		body { font-family: Verdana; font-size: 8pt; }
		h3 { color: #00257C; border-bottom: solid 1px #00257C; }
		pre { font-family: Courier New; font-size: 9pt; }
		.alt { background-color: #F4F4F4; }
		.rem { color: #008000; }
		.kwrd, .html { color: #0000FF; }
		.str, .attrv { color: #A31515; }
		.attr { color: #FF0000; }
	</style>
</head>
<body>
	<form id="Form1" runat="server">
		<table cellpadding="8">
			<tr>
				<td valign="top">
					<dratedex:PanelBar id="PanelBar" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt"
						HeaderColor="White" HeaderBackColor="#00257C" HeaderBackColorOver="#3355AA" MenuBorderColor="#00257C"
						ItemBackColor="White" ItemBackColorOver="#DDDDDD" NoCookies="true">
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
						</dratedex:PanelBarGroup>
					</dratedex:PanelBar>
				</td>
				<td valign="top">
					<h3>Example</h3>
					<asp:PlaceHolder id="plhExample" runat="server" />
					<h3>Description</h3>
					<asp:Literal id="ltrDescription" runat="server" />
					<h3>Example.ascx</h3>
					<asp:Literal id="ltrASCX" runat="server" />
					<h3>Example.xml</h3>
					<asp:Literal id="ltrXML" runat="server" />
					<h3>Example.ascx.vb</h3>
					<asp:Literal id="ltrCodeBehind" runat="server" />
					<h3>Images used</h3>
					<asp:DataList id="dlImages" runat="server" RepeatColumns="4" CellPadding="4">
						<ItemTemplate>
							<asp:Image runat="server" ImageUrl='<%# Eval("ImageURL") %>' /><br />
							<%# Eval("ImageFile") %>
						</ItemTemplate>
					</asp:DataList>
				</td>
			</tr>
		</table>
	</form>
</body>
</html>
