<%@ Control Inherits="dorriVia.Examples.PanelBar.CSharp._11.Example" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar11" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" NoCookies="true" />
