<%@ Page AutoEventWireup="false" Inherits="dorriVia.WebSites.PanelBar.Examples.Lite.Example3" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls.PanelBarLite" %>
<html>
<head><title>PanelBar Lite Example 3</title></head>
<body>
	<dratedex:PanelBarLite id="panelBar3" runat="server"/>
</body>
</html>
