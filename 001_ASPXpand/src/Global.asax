<%@ Application Inherits="ASPXpand.Global" %>
