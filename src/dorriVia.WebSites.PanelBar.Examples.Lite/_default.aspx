<%@ Page AutoEventWireup="false" Inherits="dorriVia.WebSites.PanelBar.Examples.Lite._default" %>
<html>
<head><title>PanelBar Lite Examples</title></head>
<body>
	<h3>PanelBar Lite Examples</h3>
	<ul>
		<li><a href="Example1.aspx">Example 1</a></li>
		<li><a href="Example2.aspx">Example 2</a></li>
		<li><a href="Example3.aspx">Example 3</a></li>
	</ul>
</body>
</html>
