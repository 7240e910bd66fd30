<%@ Page AutoEventWireup="false" Inherits="NorviFen.ViewVoice" %>
