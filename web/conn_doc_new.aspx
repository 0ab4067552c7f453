<%@ Page Language="C#" AutoEventWireup="false" Inherits="conn_doc_new" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Плащане</title></head>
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
Вид на плащането:
<asp:DataList ID="conn_doc_list" runat="server">
  <SelectedItemStyle Font-Bold="true" />
  <ItemTemplate>
    <asp:LinkButton ID="SelectButton" runat="server" CommandName="Select" Text='<%# Eval("des") %>' />
    (<asp:Label ID="Label1" runat="server" Text='<%# Eval("doc_id") %>' />,
    ДДС <asp:Label ID="Label3" runat="server" Text='<%# Eval("dds_smetka") %>' />,
    дневник <asp:Label ID="Label5" runat="server" Text='<%# Eval("doc_type") %>' />)
  </ItemTemplate>
</asp:DataList>
<asp:Button ID="Button1" runat="server" Text="Създай контировка за плащане" /><br />
<asp:Label ID="DetailsLabel" runat="server" ForeColor="Red" />
</form>
</body>
</html>
