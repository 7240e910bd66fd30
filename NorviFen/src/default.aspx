<%@ Page AutoEventWireup="false" Inherits="NorviFen._default" %>
