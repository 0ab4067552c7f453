<%@ Page AutoEventWireup="false" Language="C#" Inherits="Nomenkalturi_company" %>
<html>
<head runat="server"><title>Контрагенти</title></head>
<body>
<form id="form1" runat="server">
  <asp:Menu ID="Menu2" runat="server" Orientation="Horizontal">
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
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="tax_number" AutoGenerateColumns="False">
    <Columns>
      <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" EditText="Редакция" DeleteText="Изтриване" UpdateText="Запис" CancelText="Отказ" />
      <asp:BoundField DataField="tax_number" HeaderText="Данъчен номер" ReadOnly="True" />
      <asp:BoundField DataField="name" HeaderText="Име" />
      <asp:BoundField DataField="vat_number" HeaderText="ДДС номер" />
      <asp:BoundField DataField="city" HeaderText="Град" />
      <asp:BoundField DataField="address" HeaderText="Адрес" />
      <asp:BoundField DataField="mol" HeaderText="МОЛ" />
      <asp:BoundField DataField="phone" HeaderText="Телефон" />
    </Columns>
  </asp:GridView>
  <asp:FormView ID="FormView2" runat="server" DataSourceID="SqlDataSource1" DefaultMode="Insert">
    <InsertItemTemplate>
      Данъчен номер <asp:TextBox ID="tax_numberTextBox" runat="server" Text='<%# Bind("tax_number") %>' /><br />
      Име <asp:TextBox ID="nameTextBox" runat="server" Text='<%# Bind("name") %>' /><br />
      ДДС номер <asp:TextBox ID="vat_numberTextBox" runat="server" Text='<%# Bind("vat_number") %>' /><br />
      Град <asp:TextBox ID="cityTextBox" runat="server" Text='<%# Bind("city") %>' /><br />
      Адрес <asp:TextBox ID="addressTextBox" runat="server" Text='<%# Bind("address") %>' /><br />
      МОЛ <asp:TextBox ID="molTextBox" runat="server" Text='<%# Bind("mol") %>' /><br />
      Телефон <asp:TextBox ID="phoneTextBox" runat="server" Text='<%# Bind("phone") %>' /><br />
      <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" />
      <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" />
    </InsertItemTemplate>
  </asp:FormView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" OldValuesParameterFormatString="original_{0}"
    SelectCommand="SELECT tax_number, name, vat_number, city, address, mol, phone FROM company ORDER BY name"
    InsertCommand="INSERT INTO company (tax_number, name, vat_number, city, address, mol, phone) VALUES (@tax_number, @name, @vat_number, @city, @address, @mol, @phone)"
    UpdateCommand="UPDATE company SET name = @name, vat_number = @vat_number, city = @city, address = @address, mol = @mol, phone = @phone WHERE tax_number = @original_tax_number"
    DeleteCommand="DELETE FROM company WHERE tax_number = @original_tax_number" />
</form>
</body>
</html>
