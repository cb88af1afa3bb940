<%@ Application Inherits="csharp.Global" %>
