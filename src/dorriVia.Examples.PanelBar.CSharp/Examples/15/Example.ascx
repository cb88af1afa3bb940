<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._15.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar15" runat="server" Width="220px" Font-Names="Verdana" Font-Size="8pt">
	<dratedex:PanelBarGroup Label="When was it modified?">
		<dratedex:PanelBarItemControl runat="server" Label="Date" TextColor="#00257C" Image="/Images/15/back.gif" ImagePosition="Background" />
	</dratedex:PanelBarGroup>
	<dratedex:PanelBarGroup Label="What size is it?">
		<dratedex:PanelBarItemControl runat="server" Label="Size" TextColor="#00257C" Image="/Images/15/back.gif" ImagePosition="Background" />
	</dratedex:PanelBarGroup>
	<dratedex:PanelBarGroup Label="More advanced options">
		<dratedex:PanelBarItemControl runat="server" Label="Options" TextColor="#00257C" Image="/Images/15/back.gif" ImagePosition="Background" />
	</dratedex:PanelBarGroup>
</dratedex:PanelBar>
