<%@ Page AutoEventWireup="false" Language="C#" Inherits="DesktopDefault" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Начало</title></head>
<body>
<form id="form1" runat="server">
  Потребител: <asp:Label ID="sys_user" runat="server" /><br />
  Фирма: <asp:Label ID="firm" runat="server" Font-Bold="true" /><br />
  Период: <asp:Label ID="period" runat="server" /><br />
<asp:Menu ID="Menu1" runat="server" Orientation="Vertical" StaticDisplayLevels="2">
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
</form>
</body>
</html>
