<%@ Page AutoEventWireup="false" Language="C#" Inherits="Form1" %>
<%@ Register Assembly="Microsoft.ReportViewer.WebForms" Namespace="Microsoft.Reporting.WebForms" TagPrefix="rsweb" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Оборотна ведомост</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Menu ID="Menu1" runat="server" Orientation="Horizontal">
            <Items>
                <asp:MenuItem Text="Начало" NavigateUrl="~/DesktopDefault.aspx" />
            </Items>
        </asp:Menu>
        <rsweb:ReportViewer ID="ReportViewer1" runat="server">
            <LocalReport>
                <DataSources>
                    <rsweb:ReportDataSource Name="Oborotna" DataSourceId="SqlDataSourceOborotna" />
                </DataSources>
            </LocalReport>
        </rsweb:ReportViewer>
        <asp:SqlDataSource ID="SqlDataSourceOborotna" runat="server" ProviderName="System.Data.SqlClient"
            SelectCommand="SELECT * FROM dbo.funcal(1, 0, @p1, @p2) ORDER BY account, sub_account">
            <SelectParameters>
                <asp:SessionParameter Name="p1" SessionField="p1" />
                <asp:SessionParameter Name="p2" SessionField="p2" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
