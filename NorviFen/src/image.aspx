<%@ Page AutoEventWireup="false" Inherits="NorviFen.Image" %>
