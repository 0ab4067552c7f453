<%@ Page AutoEventWireup="false" Language="C#" Inherits="Nomenkalturi_accounts" %>
<html>
<head runat="server"><title>Сметки</title></head>
<body>
<form id="form1" runat="server">
  <asp:Menu ID="Menu1" runat="server" Orientation="Horizontal">
    <Items>
      <asp:MenuItem Text="Начало" NavigateUrl="~/DesktopDefault.aspx" />
      <asp:MenuItem Text="Документи" NavigateUrl="~/contir_filter_new.aspx">
        <asp:MenuItem Text="Нов документ" NavigateUrl="~/contir_form_new.aspx" />
        <asp:MenuItem Text="Приключване на сделка" NavigateUrl="~/contir_chron_40_sdelka.aspx" />
      </asp:MenuItem>
      <asp:MenuItem Text="Номенклатури">
        <asp:MenuItem Text="Сметки" NavigateUrl="~/Nomenkalturi_accounts.aspx" />
        <asp:MenuItem Text="Контрагенти" NavigateUrl="~/Nomenkalturi_company.aspx" />
        <asp:MenuItem Text="Видове документи" NavigateUrl="~/Nomenkalturi_doctype.aspx" />
        <asp:MenuItem Text="Поръчки" NavigateUrl="~/Nomenkalturi_orders.aspx" />
        <asp:MenuItem Text="Бележки" NavigateUrl="~/Notes.aspx" />
        <asp:MenuItem Text="Аналитичност" NavigateUrl="~/dyn_anal.aspx" />
        <asp:MenuItem Text="Мерки" NavigateUrl="~/measure.aspx" />
        <asp:MenuItem Text="Папки" NavigateUrl="~/papki.aspx" />
        <asp:MenuItem Text="Видове плащане" NavigateUrl="~/payment.aspx" />
      </asp:MenuItem>
      <asp:MenuItem Text="Дневник" NavigateUrl="~/spr_chron_day.aspx" />
      <asp:MenuItem Text="ДДС" NavigateUrl="~/dds.aspx" />
      <asp:MenuItem Text="Справки" NavigateUrl="~/spr_reports.aspx">
        <asp:MenuItem Text="Оборотна ведомост" NavigateUrl="~/Form1.aspx" />
        <asp:MenuItem Text="Справки по филтър" NavigateUrl="~/spr_reports.aspx" />
      </asp:MenuItem>
    </Items>
  </asp:Menu>
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="account,sub_account" AutoGenerateColumns="False">
    <Columns>
      <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" EditText="Редакция" DeleteText="Изтриване" UpdateText="Запис" CancelText="Отказ" />
      <asp:BoundField DataField="account" HeaderText="Сметка" ReadOnly="True" />
      <asp:BoundField DataField="sub_account" HeaderText="Подсметка" ReadOnly="True" />
      <asp:BoundField DataField="des" HeaderText="Наименование" />
      <asp:BoundField DataField="type_id" HeaderText="Вид" />
      <asp:BoundField DataField="pr_prih" HeaderText="Цена на изписване" />
      <asp:HyperLinkField Text="Партиди" DataNavigateUrlFields="account,sub_account" DataNavigateUrlFormatString="Nomenkalturi_accounts_partidi.aspx?account={0:000}&sub_account={1:000}" />
    </Columns>
  </asp:GridView>
  <asp:LinkButton ID="NewButton" runat="server" Text="Нова сметка" />
  <asp:FormView ID="FormView1" runat="server" DataSourceID="SqlDataSource1" DefaultMode="Insert" Visible="False">
    <InsertItemTemplate>
      Сметка <asp:TextBox ID="accountTextBox" runat="server" Text='<%# Bind("account") %>' /><br />
      Подсметка <asp:TextBox ID="sub_accountTextBox" runat="server" Text='<%# Bind("sub_account") %>' /><br />
      Наименование <asp:TextBox ID="desTextBox" runat="server" Text='<%# Bind("des") %>' /><br />
      Вид <asp:TextBox ID="type_idTextBox" runat="server" Text='<%# Bind("type_id") %>' /><br />
      Цена на изписване (5 средна, 6 FIFO, 7 LIFO) <asp:TextBox ID="pr_prihTextBox" runat="server" Text='<%# Bind("pr_prih") %>' /><br />
      <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" OnClick="InsertButton_Click" />
      <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="InsertCancelButton_Click" />
    </InsertItemTemplate>
  </asp:FormView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" OldValuesParameterFormatString="original_{0}"
    SelectCommand="SELECT account, sub_account, des, type_id, pr_prih FROM accounts ORDER BY account, sub_account"
    InsertCommand="INSERT INTO accounts (account, sub_account, des, type_id, pr_prih) VALUES (@account, @sub_account, @des, @type_id, @pr_prih)"
    UpdateCommand="UPDATE accounts SET des = @des, type_id = @type_id, pr_prih = @pr_prih WHERE account = @original_account AND sub_account = @original_sub_account"
    DeleteCommand="DELETE FROM accounts WHERE account = @original_account AND sub_account = @original_sub_account" />
</form>
</body>
</html>
