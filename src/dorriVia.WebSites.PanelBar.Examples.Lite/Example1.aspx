<%@ Page AutoEventWireup="false" Inherits="dorriVia.WebSites.PanelBar.Examples.Lite.Example1" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls.PanelBarLite" %>
<html>
<head><title>PanelBar Lite Example 1</title></head>
<body>
	<dratedex:PanelBarLite id="panelBar1" runat="server"/>
</body>
</html>
