<%@ Page AutoEventWireup="false" Language="C#" Inherits="Nomenkalturi_orders" %>
<html>
<head runat="server"><title>Поръчки</title></head>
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
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="order_id" AutoGenerateColumns="False">
    <Columns>
      <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" EditText="Редакция" DeleteText="Изтриване" UpdateText="Запис" CancelText="Отказ" />
      <asp:BoundField DataField="order_id" HeaderText="Поръчка" ReadOnly="True" />
      <asp:BoundField DataField="des" HeaderText="Наименование" />
      <asp:BoundField DataField="tax_number" HeaderText="Контрагент" />
      <asp:BoundField DataField="cena" HeaderText="Цена" />
      <asp:HyperLinkField Text="Приходи и разходи" DataNavigateUrlFields="order_id" DataNavigateUrlFormatString="Reports_build/orders_prih.aspx?order_id={0}" />
    </Columns>
  </asp:GridView>
  <asp:LinkButton ID="NewButton" runat="server" Text="Нова поръчка" />
  <asp:FormView ID="FormView1" runat="server" DataSourceID="SqlDataSource1" DefaultMode="Insert" Visible="False">
    <InsertItemTemplate>
      Поръчка <asp:TextBox ID="order_idTextBox" runat="server" Text='<%# Bind("order_id") %>' /><br />
      Наименование <asp:TextBox ID="desTextBox" runat="server" Text='<%# Bind("des") %>' /><br />
      Контрагент <asp:DropDownList ID="DropDownListCompany" runat="server" DataSourceID="SqlDataSourceCompany" DataTextField="name" DataValueField="tax_number" SelectedValue='<%# Bind("tax_number") %>' /><br />
      Цена <asp:TextBox ID="cenaTextBox" runat="server" Text='<%# Bind("cena") %>' OnTextChanged="cenaTextBox_TextChanged" /><br />
      <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" />
      <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" />
    </InsertItemTemplate>
  </asp:FormView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" OldValuesParameterFormatString="original_{0}"
    SelectCommand="SELECT order_id, des, tax_number, cena FROM orders ORDER BY order_id"
    InsertCommand="INSERT INTO orders (order_id, des, tax_number, cena) VALUES (@order_id, @des, @tax_number, @cena)"
    UpdateCommand="UPDATE orders SET des = @des, tax_number = @tax_number, cena = @cena WHERE order_id = @original_order_id"
    DeleteCommand="DELETE FROM orders WHERE order_id = @original_order_id" />
  <asp:SqlDataSource ID="SqlDataSourceCompany" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT tax_number, name FROM company ORDER BY name" />
</form>
</body>
</html>
