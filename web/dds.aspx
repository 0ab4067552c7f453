<%@ Page AutoEventWireup="false" Language="C#" Inherits="dds_new" %>
<html>
<head runat="server"><title>ДДС</title></head>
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
  Месец <asp:TextBox ID="m_month" runat="server" Width="30" />
  Година <asp:TextBox ID="m_year" runat="server" Width="50" /><br />
  <table>
    <tr><td>Коефициент (кл. 33)</td><td><asp:TextBox ID="cell73" runat="server" /></td></tr>
    <tr><td>Клетка 70</td><td><asp:TextBox ID="cell70" runat="server" /></td></tr>
    <tr><td>Клетка 71</td><td><asp:TextBox ID="cell71" runat="server" /></td></tr>
    <tr><td>Клетка 80</td><td><asp:TextBox ID="cell80" runat="server" /></td></tr>
    <tr><td>Клетка 81</td><td><asp:TextBox ID="cell81" runat="server" /></td></tr>
    <tr><td>Клетка 82</td><td><asp:TextBox ID="cell82" runat="server" /></td></tr>
  </table>
  <asp:RadioButtonList ID="RadioButtonList1" runat="server">
    <asp:ListItem Text="Дневник на покупките" Value="buy" Selected="True" />
    <asp:ListItem Text="Дневник на продажбите" Value="sell" />
    <asp:ListItem Text="Справка-декларация" Value="dec" />
  </asp:RadioButtonList>
  <asp:Button ID="Button3" runat="server" Text="Справка" />
  <asp:LinkButton ID="LinkButton2" runat="server" Text="Справка от сървъра на справките" /><br /><br />
  <asp:Button ID="Button1" runat="server" Text="Файлове за НАП" />
  <asp:HyperLink ID="HyperLink1" runat="server" Text="DEKLAR" />
  <asp:HyperLink ID="HyperLink2" runat="server" Text="POKUPKI" />
  <asp:HyperLink ID="HyperLink3" runat="server" Text="PRODAGBI" /><br />
  <asp:Button ID="Button2" runat="server" Text="VIES файл" />
  <asp:HyperLink ID="HyperLink4" runat="server" Text="VIES" />
</form>
</body>
</html>
