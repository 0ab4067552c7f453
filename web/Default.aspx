<%@ Page AutoEventWireup="false" Language="C#" Inherits="_Default" %>
<html><head><title></title></head><body><form id="form1" runat="server"></form></body></html>
