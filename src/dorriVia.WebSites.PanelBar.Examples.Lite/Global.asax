<%@ Application Inherits="dorriVia.WebSites.PanelBar.Examples.Lite.Global" %>
