<%@ Page AutoEventWireup="false" Language="C#" Inherits="Reports_build_chron_day_table" %>
<html>
<head runat="server"><title>Хронологичен дневник</title></head>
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
  <asp:Label ID="LabelTitle" runat="server" Text="Хронологичен дневник" Font-Bold="true" /><br />
  От <asp:Label ID="data1" runat="server" /> до <asp:Label ID="data2" runat="server" />
  <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/spr_chron_day.aspx" Text="Назад" /><br />
  Партида <asp:Label ID="partida" runat="server" />
  <asp:Repeater ID="RepeaterPartida" runat="server" DataSourceID="SqlDataSource2"><ItemTemplate><%# Eval("des") %></ItemTemplate></asp:Repeater>
  <asp:CheckBox ID="CheckBox_mat" runat="server" Text="Материални" Enabled="false" /><br />
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False" ShowFooter="True">
    <Columns>
      <asp:BoundField DataField="contir_date" HeaderText="Дата" DataFormatString="{0:d}" />
      <asp:TemplateField HeaderText="Документ">
        <ItemTemplate><%# Eval("i_cert") %> <%# Eval("doc") %></ItemTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Контрагент, бележка">
        <ItemTemplate><%# Eval("name") %> <%# Eval("note") %></ItemTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Начално салдо">
        <ItemTemplate><asp:Label ID="Label_s" runat="server" Text='<%# Eval("saldo_start", "{0:0.00}") %>' /><br />
          <asp:Label ID="Label_s_m" runat="server" Text='<%# Eval("saldo_start_mat", "{0:0.00}") %>' /></ItemTemplate>
        <FooterTemplate><asp:Label ID="Label_sum" runat="server" /><br /><asp:Label ID="Label_sum_mat" runat="server" /></FooterTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Дебит" ItemStyle-HorizontalAlign="Right">
        <ItemTemplate><asp:Label ID="Label_d" runat="server" Text='<%# Eval("debit", "{0:0.00}") %>' /><br />
          <asp:Label ID="Label_d_m" runat="server" Text='<%# Eval("debit_mat", "{0:0.00}") %>' /></ItemTemplate>
        <FooterTemplate><asp:Label ID="Label_debit" runat="server" /><br /><asp:Label ID="Label_debit_mat" runat="server" /></FooterTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Кредит" ItemStyle-HorizontalAlign="Right">
        <ItemTemplate><asp:Label ID="Label_k" runat="server" Text='<%# Eval("kredit", "{0:0.00}") %>' /><br />
          <asp:Label ID="Label_k_m" runat="server" Text='<%# Eval("kredit_mat", "{0:0.00}") %>' /></ItemTemplate>
        <FooterTemplate><asp:Label ID="Label_kredit" runat="server" /><br /><asp:Label ID="Label_kredit_mat" runat="server" /></FooterTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Крайно салдо" ItemStyle-HorizontalAlign="Right">
        <ItemTemplate><asp:Label ID="Label_e" runat="server" Text='<%# Eval("saldo_end", "{0:0.00}") %>' /><br />
          <asp:Label ID="Label_e_m" runat="server" Text='<%# Eval("saldo_end_mat", "{0:0.00}") %>' /></ItemTemplate>
      </asp:TemplateField>
    </Columns>
  </asp:GridView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT * FROM chron_day_table(@p1, @p2, @p3)">
    <SelectParameters>
      <asp:SessionParameter Name="p1" SessionField="p1" />
      <asp:SessionParameter Name="p2" SessionField="p2" />
      <asp:SessionParameter Name="p3" SessionField="p3" />
    </SelectParameters>
  </asp:SqlDataSource>
  <asp:SqlDataSource ID="SqlDataSource2" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT str(account,3) + str(sub_account,3) + ' ' + isnull(p1_id,'') + ' ' + isnull(p2_id,'') + ' ' + isnull(p3_id,'') AS des FROM account_partidi WHERE uniq_part = @p3">
    <SelectParameters>
      <asp:SessionParameter Name="p3" SessionField="p3" />
    </SelectParameters>
  </asp:SqlDataSource>
</form>
</body>
</html>
