<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._13.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar13" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" />
<br>
<asp:RadioButtonList id="RadioButtonListEffects" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
	<asp:ListItem>None</asp:ListItem>
	<asp:ListItem>Fade</asp:ListItem>
	<asp:ListItem>Barn</asp:ListItem>
	<asp:ListItem>Blinds</asp:ListItem>
	<asp:ListItem>GradientWipe</asp:ListItem>
	<asp:ListItem>Pixelate</asp:ListItem>
</asp:RadioButtonList>
