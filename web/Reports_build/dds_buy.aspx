<%@ Page AutoEventWireup="false" Language="C#" Inherits="Reports_build_dds_buy" %>
<html>
<head runat="server"><title>Дневник на покупките</title></head>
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
  <asp:Label ID="LabelTitle" runat="server" Text="Дневник на покупките" Font-Bold="true" /><br />
  От <asp:TextBox ID="data1" runat="server" ReadOnly="true" /> до <asp:TextBox ID="data2" runat="server" ReadOnly="true" />
  <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/dds.aspx" Text="Назад" /><br />
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False" ShowFooter="True">
    <Columns>
      <asp:TemplateField HeaderText="№" />
      <asp:TemplateField HeaderText="Документ">
        <ItemTemplate><%# Eval("doc_nom") %> / <%# Eval("doc_date", "{0:d}") %> <%# Eval("name") %> <%# Eval("vat_number") %></ItemTemplate>
      </asp:TemplateField>
      <asp:BoundField DataField="col01" HeaderText="ДО и ДДС без право на кредит" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col02" HeaderText="ДО с право на пълен кредит" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col03" HeaderText="ДДС с право на пълен кредит" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col04" HeaderText="ДО с право на частичен кредит" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col05" HeaderText="ДДС с право на частичен кредит" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col06" HeaderText="Годишна корекция" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundField DataField="col07" HeaderText="ДО при тристранна операция" DataFormatString="{0:0.00}" ItemStyle-HorizontalAlign="Right" />
    </Columns>
  </asp:GridView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" SelectCommand="exec contir_dds_stored @p1, @p2, 2">
    <SelectParameters>
      <asp:ControlParameter Name="p1" ControlID="data1" PropertyName="Text" />
      <asp:ControlParameter Name="p2" ControlID="data2" PropertyName="Text" />
    </SelectParameters>
  </asp:SqlDataSource>
</form>
</body>
</html>
