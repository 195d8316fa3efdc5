<%@ Application Inherits="CustomerAdd.Global" %>
