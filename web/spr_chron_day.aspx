<%@ Page AutoEventWireup="false" Language="C#" Inherits="spr_chron_day" %>
<html>
<head runat="server"><title>Дневник</title></head>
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
  <asp:Label ID="LabelTitle" runat="server" Text="Хронологичен дневник" Font-Bold="true" /><br />
  От дата <asp:TextBox ID="start_date" runat="server" />
  до дата <asp:TextBox ID="end_date" runat="server" /><br />
  Партида <asp:DropDownList ID="DropDownList1" runat="server" DataSourceID="SqlDataSourcePartidi" DataTextField="des" DataValueField="uniq_part" /><br />
  <asp:CheckBox ID="CheckBox_mat" runat="server" Text="Материални" /><br />
  <asp:Button ID="Button1" runat="server" Text="Справка" />
  <asp:LinkButton ID="LinkButton1" runat="server" Text="Справка от сървъра на справките" />
  <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/DesktopDefault.aspx" Text="Назад" />
  <asp:SqlDataSource ID="SqlDataSourcePartidi" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT uniq_part, str(account,3) + str(sub_account,3) + ' ' + isnull(p1_id,'') + ' ' + isnull(p2_id,'') + ' ' + isnull(p3_id,'') AS des FROM account_partidi ORDER BY account, sub_account, p1_id, p2_id, p3_id" />
</form>
</body>
</html>
