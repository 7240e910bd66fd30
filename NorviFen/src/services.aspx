<%@ Page AutoEventWireup="false" Inherits="NorviFen.Services" %>
