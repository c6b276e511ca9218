<%@ Application Inherits="minishop.Global" %>
