<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_data_OborotnaD" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Оборотна ведомост</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/spr_reports.aspx" Text="Назад" />
        <h3>Оборотна ведомост от <asp:Label ID="data1" runat="server" /> до <asp:Label ID="data2" runat="server" /></h3>
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False" ShowFooter="True">
            <Columns>
                <asp:BoundField DataField="account" HeaderText="Сметка" />
                <asp:BoundField DataField="sub_account" HeaderText="Подсметка" />
                <asp:BoundField DataField="des" HeaderText="Наименование" />
                <asp:BoundField DataField="debit_s" HeaderText="Н.салдо Дт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="kredit_s" HeaderText="Н.салдо Кт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="debit2" HeaderText="Оборот Дт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="kredit2" HeaderText="Оборот Кт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="debit_e" HeaderText="Кр.салдо Дт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="kredit_e" HeaderText="Кр.салдо Кт" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient"
            SelectCommand="SELECT * FROM funcal(1, 0, @p1, @p2) ORDER BY account, sub_account">
            <SelectParameters>
                <asp:SessionParameter Name="p1" SessionField="p1" />
                <asp:SessionParameter Name="p2" SessionField="p2" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
