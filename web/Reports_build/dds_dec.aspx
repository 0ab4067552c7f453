<%@ Page AutoEventWireup="false" Language="C#" Inherits="Reports_build_dec_dds" %>
<html>
<head runat="server"><title>Справка-декларация по ЗДДС</title></head>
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
  <asp:Label ID="LabelTitle" runat="server" Text="Справка-декларация по ЗДДС" Font-Bold="true" /><br />
  От <asp:TextBox ID="data1" runat="server" ReadOnly="true" /> до <asp:TextBox ID="data2" runat="server" ReadOnly="true" />
  <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/dds.aspx" Text="Назад" /><br />
  <asp:FormView ID="FormView1" runat="server" DataSourceID="SqlDataSource1">
    <ItemTemplate>
      <table>
        <tr><td>01 Общ размер на данъчните основи</td><td align="right"><asp:Label ID="Lc01" runat="server" Text='<%# Eval("c01", "{0:0.00}") %>' /></td></tr>
        <tr><td>20 Всичко начислен ДДС</td><td align="right"><asp:Label ID="Lc20" runat="server" Text='<%# Eval("c20", "{0:0.00}") %>' /></td></tr>
        <tr><td>11 ДО 20%</td><td align="right"><asp:Label ID="Lc11" runat="server" Text='<%# Eval("c11", "{0:0.00}") %>' /></td></tr>
        <tr><td>21 ДДС 20%</td><td align="right"><asp:Label ID="Lc21" runat="server" Text='<%# Eval("c21", "{0:0.00}") %>' /></td></tr>
        <tr><td>12 ДО на ВОП</td><td align="right"><asp:Label ID="Lc12" runat="server" Text='<%# Eval("c12", "{0:0.00}") %>' /></td></tr>
        <tr><td>22 ДДС на ВОП</td><td align="right"><asp:Label ID="Lc22" runat="server" Text='<%# Eval("c22", "{0:0.00}") %>' /></td></tr>
        <tr><td>23 ДДС за лични нужди</td><td align="right"><asp:Label ID="Lc23" runat="server" Text='<%# Eval("c23", "{0:0.00}") %>' /></td></tr>
        <tr><td>13 ДО 9%</td><td align="right"><asp:Label ID="Lc13" runat="server" Text='<%# Eval("c13", "{0:0.00}") %>' /></td></tr>
        <tr><td>24 ДДС 9%</td><td align="right"><asp:Label ID="Lc24" runat="server" Text='<%# Eval("c24", "{0:0.00}") %>' /></td></tr>
        <tr><td>14 ДО 0% по глава трета</td><td align="right"><asp:Label ID="Lc14" runat="server" Text='<%# Eval("c14", "{0:0.00}") %>' /></td></tr>
        <tr><td>15 ДО 0% на ВОД</td><td align="right"><asp:Label ID="Lc15" runat="server" Text='<%# Eval("c15", "{0:0.00}") %>' /></td></tr>
        <tr><td>16 ДО 0% по чл. 140, 146, 173</td><td align="right"><asp:Label ID="Lc16" runat="server" Text='<%# Eval("c16", "{0:0.00}") %>' /></td></tr>
        <tr><td>17 ДО на услуги по чл. 21</td><td align="right"><asp:Label ID="Lc17" runat="server" Text='<%# Eval("c17", "{0:0.00}") %>' /></td></tr>
        <tr><td>18 ДО по чл. 69</td><td align="right"><asp:Label ID="Lc18" runat="server" Text='<%# Eval("c18", "{0:0.00}") %>' /></td></tr>
        <tr><td>19 ДО на освободени доставки</td><td align="right"><asp:Label ID="Lc19" runat="server" Text='<%# Eval("c19", "{0:0.00}") %>' /></td></tr>
        <tr><td>30 ДО без право на кредит</td><td align="right"><asp:Label ID="Lc30" runat="server" Text='<%# Eval("c30", "{0:0.00}") %>' /></td></tr>
        <tr><td>31 ДО с право на пълен кредит</td><td align="right"><asp:Label ID="Lc31" runat="server" Text='<%# Eval("c31", "{0:0.00}") %>' /></td></tr>
        <tr><td>41 ДДС с право на пълен кредит</td><td align="right"><asp:Label ID="Lc41" runat="server" Text='<%# Eval("c41", "{0:0.00}") %>' /></td></tr>
        <tr><td>32 ДО с право на частичен кредит</td><td align="right"><asp:Label ID="Lc32" runat="server" Text='<%# Eval("c32", "{0:0.00}") %>' /></td></tr>
        <tr><td>42 ДДС с право на частичен кредит</td><td align="right"><asp:Label ID="Lc42" runat="server" Text='<%# Eval("c42", "{0:0.00}") %>' /></td></tr>
        <tr><td>43 Годишна корекция</td><td align="right"><asp:Label ID="Lc43" runat="server" Text='<%# Eval("c43", "{0:0.00}") %>' /></td></tr>
        <tr><td>33 Коефициент</td><td align="right"><asp:Label ID="Lc33" runat="server" Text='<%# Eval("c33", "{0:0.00}") %>' /></td></tr>
        <tr><td>40 Общо данъчен кредит</td><td align="right"><asp:Label ID="Lc40" runat="server" Text='<%# Eval("c40", "{0:0.00}") %>' /></td></tr>
        <tr><td>50 ДДС за внасяне</td><td align="right"><asp:Label ID="Lc50" runat="server" Text='<%# Eval("c50", "{0:0.00}") %>' /></td></tr>
        <tr><td>60 ДДС за възстановяване</td><td align="right"><asp:Label ID="Lc60" runat="server" Text='<%# Eval("c60", "{0:0.00}") %>' /></td></tr>
      </table>
    </ItemTemplate>
  </asp:FormView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" SelectCommand="exec contir_dds_stored_decl @p1, @p2">
    <SelectParameters>
      <asp:ControlParameter Name="p1" ControlID="data1" PropertyName="Text" />
      <asp:ControlParameter Name="p2" ControlID="data2" PropertyName="Text" />
    </SelectParameters>
  </asp:SqlDataSource>
</form>
</body>
</html>
