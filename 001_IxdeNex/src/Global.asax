<%@ Application Inherits="IxdeNex.Global_asax" Language="VB" %>
