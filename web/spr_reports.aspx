<%@ Page AutoEventWireup="false" Language="C#" Inherits="spr_reports" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Справки</title></head>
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
  <asp:RadioButtonList ID="report" runat="server">
    <asp:ListItem Value="Reports_data/OborotnaD.aspx" Selected="True">Оборотна ведомост</asp:ListItem>
    <asp:ListItem Value="Reports_build/Oborotna_anal.aspx">Аналитична оборотна ведомост (сметка, подсметка, материални)</asp:ListItem>
    <asp:ListItem Value="Reports_build/Oborotna_anal40.aspx">Оборотна ведомост по контрагент (сметка, подсметка, контрагент, нулеви салда, материални)</asp:ListItem>
    <asp:ListItem Value="Reports_build/contir_chron_dk.aspx">Хронологичен с контировки (документ, контрагент, папка)</asp:ListItem>
    <asp:ListItem Value="Reports_build/contir_chronshort.aspx">Хронологичен кратък (документ, контрагент, папка)</asp:ListItem>
  </asp:RadioButtonList>
  От <asp:TextBox ID="data1" runat="server" /> до <asp:TextBox ID="data2" runat="server" /><br />
  Сметка <asp:TextBox ID="account" runat="server" /> подсметка <asp:TextBox ID="sub_account" runat="server" /><br />
  Контрагент <asp:TextBox ID="kontragent" runat="server" /><br />
  Документ <asp:TextBox ID="dokument" runat="server" /> папка <asp:TextBox ID="papka" runat="server" /><br />
  <asp:CheckBox ID="CheckBox_mat" runat="server" Text="Материални" />
  <asp:CheckBox ID="CheckBox_zero" runat="server" Text="С нулеви салда" /><br />
  <asp:Button ID="Button1" runat="server" Text="Справка" />
</form>
</body>
</html>
