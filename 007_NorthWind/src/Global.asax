<%@ Application Inherits="NorthWind.Global" %>
