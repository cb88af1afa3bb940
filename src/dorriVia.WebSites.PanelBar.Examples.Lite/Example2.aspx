<%@ Page AutoEventWireup="false" Inherits="dorriVia.WebSites.PanelBar.Examples.Lite.Example2" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls.PanelBarLite" %>
<html>
<head><title>PanelBar Lite Example 2</title></head>
<body>
	<dratedex:PanelBarLite id="panelBar2" runat="server"/>
</body>
</html>
