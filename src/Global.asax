<%@ Application Inherits="WebGraphApp_OWC11_Sample.Global" %>
