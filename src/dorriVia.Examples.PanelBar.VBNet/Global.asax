<%@ Application Inherits="dorriVia.Examples.PanelBar.VBNet.Global" %>
