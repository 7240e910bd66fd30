<%@ Page AutoEventWireup="false" Inherits="NorviFen.Directory" %>
