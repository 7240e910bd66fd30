<%@ Page AutoEventWireup="false" Inherits="NorviFen.Rooms" %>
