<%@ Application Inherits="WebEffects.Global" %>
