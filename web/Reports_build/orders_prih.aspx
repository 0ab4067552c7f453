<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_build_orders_prih" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Приходи и разходи по поръчка</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/Nomenkalturi_orders.aspx" Text="Назад" />
        <h3>Поръчка <asp:Label ID="order_id" runat="server" /></h3>
        <h4>Приходи</h4>
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="account" HeaderText="Сметка" />
                <asp:BoundField DataField="sub_account" HeaderText="Подсметка" />
                <asp:BoundField DataField="des" HeaderText="Наименование" />
                <asp:BoundField DataField="suma" HeaderText="Сума" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
            </Columns>
        </asp:GridView>
        <h4>Разходи</h4>
        <asp:GridView ID="GridView2" runat="server" DataSourceID="SqlDataSource2" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="account" HeaderText="Сметка" />
                <asp:BoundField DataField="sub_account" HeaderText="Подсметка" />
                <asp:BoundField DataField="des" HeaderText="Наименование" />
                <asp:BoundField DataField="suma" HeaderText="Сума" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient"
            SelectCommand="SELECT a.account, a.sub_account, s.des, SUM(h.kredit) AS suma FROM contir c JOIN chron h ON h.uniq_cont = c.uniq_cont JOIN account_partidi a ON a.uniq_part = h.uniq_part LEFT JOIN accounts s ON s.account = a.account AND s.sub_account = a.sub_account WHERE c.order_id = @order_id AND c.f_hron = 1 AND a.account BETWEEN 700 AND 799 GROUP BY a.account, a.sub_account, s.des ORDER BY a.account, a.sub_account">
            <SelectParameters>
                <asp:ControlParameter Name="order_id" ControlID="order_id" PropertyName="Text" />
            </SelectParameters>
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="SqlDataSource2" runat="server" ProviderName="System.Data.SqlClient"
            SelectCommand="SELECT a.account, a.sub_account, s.des, SUM(h.debit) AS suma FROM contir c JOIN chron h ON h.uniq_cont = c.uniq_cont JOIN account_partidi a ON a.uniq_part = h.uniq_part LEFT JOIN accounts s ON s.account = a.account AND s.sub_account = a.sub_account WHERE c.order_id = @order_id AND c.f_hron = 1 AND a.account BETWEEN 600 AND 699 GROUP BY a.account, a.sub_account, s.des ORDER BY a.account, a.sub_account">
            <SelectParameters>
                <asp:ControlParameter Name="order_id" ControlID="order_id" PropertyName="Text" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
