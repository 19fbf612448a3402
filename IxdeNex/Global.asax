<%@ Application Inherits="IxdeNex.Global_asax" %>
