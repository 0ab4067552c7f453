<%@ Page AutoEventWireup="false" Language="C#" Inherits="Reports_data_OborotnaM" %>
<%@ Register Assembly="Microsoft.ReportViewer.WebForms" Namespace="Microsoft.Reporting.WebForms" TagPrefix="rsweb" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Справка</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Menu ID="Menu1" runat="server" Orientation="Horizontal">
            <Items>
                <asp:MenuItem Text="Начало" NavigateUrl="~/DesktopDefault.aspx" />
            </Items>
        </asp:Menu>
        <rsweb:ReportViewer ID="ReportViewer1" runat="server" ProcessingMode="Remote" />
    </form>
</body>
</html>
