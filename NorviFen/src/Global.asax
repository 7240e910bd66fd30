<%@ Application Inherits="NorviFen.Global_asax" %>
