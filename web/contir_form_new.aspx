<%@ Page Language="C#" AutoEventWireup="false" Inherits="contir_form_new" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Документ</title></head>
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
<asp:ObjectDataSource ID="ObjectDataSourceDocumenti" runat="server" TypeName="DocumentsComponent" DataObjectTypeName="Document"
  SelectMethod="GetDocumentsSingle" UpdateMethod="UpdateDocument" InsertMethod="InsertDocument" DeleteMethod="DeleteDocument"
  SortParameterName="sortExpression">
  <SelectParameters><asp:SessionParameter Name="uniq_cont" SessionField="uniq_cont" Type="String" /></SelectParameters>
</asp:ObjectDataSource>
<asp:ObjectDataSource ID="ObjectDataSourceContirovki" runat="server" TypeName="ChronsComponent" DataObjectTypeName="Chron"
  SelectMethod="GetChrons" UpdateMethod="UpdateChron" InsertMethod="InsertChron" DeleteMethod="DeleteChron"
  SortParameterName="sortExpression">
  <SelectParameters><asp:SessionParameter Name="uniq_cont" SessionField="uniq_cont" Type="String" /></SelectParameters>
</asp:ObjectDataSource>
<asp:SqlDataSource ID="SqlDataSourceDocumenti" runat="server" SelectCommand="SELECT doc_id, des FROM doctype ORDER BY des" />
<asp:SqlDataSource ID="SqlDataSourceCompany" runat="server" SelectCommand="SELECT tax_number, name FROM company ORDER BY name" />
<asp:SqlDataSource ID="SqlDataSourcePapki" runat="server" SelectCommand="SELECT papka_id, des FROM papki ORDER BY papka_id" />
<asp:SqlDataSource ID="SqlDataSourceMeasure" runat="server" SelectCommand="SELECT measure_id FROM measure ORDER BY measure_id" />
<asp:SqlDataSource ID="SqlDataSourceOrders" runat="server" SelectCommand="SELECT order_id FROM orders ORDER BY order_id" />
<asp:SqlDataSource ID="SqlDataSourceNotes" runat="server" SelectCommand="SELECT des FROM notes ORDER BY des" />
<asp:SqlDataSource ID="SqlDataSourceContirovki" runat="server" />
<asp:SqlDataSource ID="SqlDataSourceAccount" runat="server"
  SelectCommand="SELECT RIGHT(CAST(1000000 + account * 1000 + sub_account AS varchar(7)), 6) AS account,
    RIGHT(CAST(1000000 + account * 1000 + sub_account AS varchar(7)), 6) + ' ' + ISNULL(des, '') AS des FROM accounts ORDER BY 1" />
<asp:SqlDataSource ID="SqlDataSourceAH1" runat="server"
  SelectCommand="SELECT DISTINCT p1_id FROM account_partidi WHERE account = @account AND sub_account = @sub_account AND p1_id &lt;&gt; ''">
  <SelectParameters>
    <asp:SessionParameter Name="account" SessionField="account" Type="Int16" />
    <asp:SessionParameter Name="sub_account" SessionField="sub_account" Type="Int16" />
  </SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="SqlDataSourceAH2" runat="server"
  SelectCommand="SELECT DISTINCT p2_id FROM account_partidi WHERE account = @account AND sub_account = @sub_account AND p1_id = @p1_id AND p2_id &lt;&gt; ''">
  <SelectParameters>
    <asp:SessionParameter Name="account" SessionField="account" Type="Int16" />
    <asp:SessionParameter Name="sub_account" SessionField="sub_account" Type="Int16" />
    <asp:SessionParameter Name="p1_id" SessionField="p1_id" Type="String" />
  </SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="SqlDataSourceAH3" runat="server"
  SelectCommand="SELECT DISTINCT p3_id FROM account_partidi WHERE account = @account AND sub_account = @sub_account AND p1_id = @p1_id AND p2_id = @p2_id AND p3_id &lt;&gt; ''">
  <SelectParameters>
    <asp:SessionParameter Name="account" SessionField="account" Type="Int16" />
    <asp:SessionParameter Name="sub_account" SessionField="sub_account" Type="Int16" />
    <asp:SessionParameter Name="p1_id" SessionField="p1_id" Type="String" />
    <asp:SessionParameter Name="p2_id" SessionField="p2_id" Type="String" />
  </SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="SqlDataSourceKontragent" runat="server"
  SelectCommand="SELECT DISTINCT RIGHT(CAST(10000000000 + i_cert AS varchar(11)), 10) + ' ' + name AS name, i_cert FROM contir_chron_40_sdelka ORDER BY i_cert" />

<asp:Label ID="MessageLabel" runat="server" ForeColor="Red" /><br />
<asp:FormView ID="Form_contir" runat="server" DataSourceID="ObjectDataSourceDocumenti" DataKeyNames="uniq_cont">
  <EmptyDataTemplate>
    Няма такъв документ. <asp:LinkButton ID="NewDocButton" runat="server" CommandName="New" Text="Нов документ" />
  </EmptyDataTemplate>
  <ItemTemplate>
    Рег.№ <%# Eval("i_cert") %>, контиран на <%# Eval("contir_date", "{0:d}") %>, ДДС период <%# Eval("dds_date", "{0:d}") %><br />
    Документ <asp:Label ID="Label_doc_id" runat="server" Text='<%# Eval("doc_id") %>' />
    <asp:Label ID="desdLabel" runat="server" Text='<%# Eval("desd") %>' /> № <%# Eval("doc_nom") %> от <%# Eval("doc_date", "{0:d}") %><br />
    Контрагент <%# Eval("tax_number") %> <%# Eval("name") %>, папка <%# Eval("desp") %>, поръчка <%# Eval("order_id") %><br />
    Сума <asp:Label ID="sumaLabel" runat="server" Text='<%# Eval("suma") %>' />,
    валута <%# Eval("val_id") %> <%# Eval("suma_val") %> по курс <asp:Label ID="fixingLabel" runat="server" Text='<%# Eval("fixing") %>' /><br />
    ДДС основа <%# Eval("dds_base") %>, основа ЧДК <%# Eval("dds_basep") %>, ДДС <%# Eval("dds_suma") %>, акциз <%# Eval("dds_akciz") %><br />
    Основание <%# Eval("note") %><br />
    <asp:CheckBox ID="f1" runat="server" Text="Осчетоводен" Enabled="false" Checked='<%# Eval("f_hron") %>' /><br />
    <asp:LinkButton ID="EditButton" runat="server" CommandName="Edit" Text="Редакция" />
    <asp:LinkButton ID="NewDocButton" runat="server" CommandName="New" Text="Нов документ" />
    <asp:LinkButton ID="LinkButton_auto_cont" runat="server" OnClick="LinkButton_auto_cont_Click" Text="Автоматични контировки" />
    <asp:LinkButton ID="LinkButton_conn_doc" runat="server" OnClick="LinkButton_conn_doc_Click" Text="Плащане" />
    <asp:LinkButton ID="LinkButton_tertip" runat="server" OnClick="LinkButton_tertip_Click" Text="Копиране от документ" />
  </ItemTemplate>
  <EditItemTemplate>
    Документ <asp:DropDownList ID="DropDownListDoc_id" runat="server" DataSourceID="SqlDataSourceDocumenti" DataTextField="des" DataValueField="doc_id" SelectedValue='<%# Bind("doc_id") %>' />
    № <asp:TextBox ID="doc_nomTextBox" runat="server" Text='<%# Bind("doc_nom") %>' />
    от <asp:TextBox ID="doc_dateTextBox" runat="server" Text='<%# Bind("doc_date", "{0:d}") %>' /><br />
    Дата на контиране <asp:TextBox ID="contir_dateTextBox" runat="server" Text='<%# Bind("contir_date", "{0:d}") %>' />
    ДДС период <asp:TextBox ID="dds_dateTextBox" runat="server" Text='<%# Bind("dds_date", "{0:d}") %>' /><br />
    Контрагент <asp:DropDownList ID="DropDownListCompany" runat="server" DataSourceID="SqlDataSourceCompany" DataTextField="name" DataValueField="tax_number" SelectedValue='<%# Bind("tax_number") %>' />
    Папка <asp:DropDownList ID="DropDownListPapki" runat="server" DataSourceID="SqlDataSourcePapki" DataTextField="des" DataValueField="papka_id" SelectedValue='<%# Bind("papka_id") %>' />
    Поръчка <asp:DropDownList ID="DropDownListOrders" runat="server" DataSourceID="SqlDataSourceOrders" DataTextField="order_id" DataValueField="order_id" SelectedValue='<%# Bind("order_id") %>' /><br />
    Валута <asp:DropDownList ID="DropDownListMeasure" runat="server" DataSourceID="SqlDataSourceMeasure" DataTextField="measure_id" DataValueField="measure_id" SelectedValue='<%# Bind("val_id") %>' />
    сума <asp:TextBox ID="suma_valTextBox" runat="server" Text='<%# Bind("suma_val") %>' />
    курс <asp:TextBox ID="textbox3" runat="server" Text='<%# Bind("fixing") %>' /><br />
    ДДС основа <asp:TextBox ID="dds_baseTextBox" runat="server" Text='<%# Bind("dds_base") %>' />
    основа ЧДК <asp:TextBox ID="dds_basepTextBox" runat="server" Text='<%# Bind("dds_basep") %>' />
    ДДС <asp:TextBox ID="dds_sumaTextBox" runat="server" Text='<%# Bind("dds_suma") %>' />
    акциз <asp:TextBox ID="dds_akcizTextBox" runat="server" Text='<%# Bind("dds_akciz") %>' /><br />
    Основание <asp:TextBox ID="TextBox_note" runat="server" Text='<%# Bind("note") %>' />
    <asp:DropDownList ID="DropDownList7" runat="server" DataSourceID="SqlDataSourceNotes" DataTextField="des" DataValueField="des" AppendDataBoundItems="true"><asp:ListItem /></asp:DropDownList>
    <asp:Button ID="Button1" runat="server" Text="Вземи" OnClick="Button1_Click" /><br />
    <asp:CheckBox ID="f1" runat="server" Text="Осчетоводен" Checked='<%# Bind("f_hron") %>' /><br />
    <asp:LinkButton ID="UpdateButton" runat="server" CommandName="Update" Text="Запис" />
    <asp:LinkButton ID="UpdateCancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="UpdateCancelButton_Click" />
    <asp:LinkButton ID="DeleteButton" runat="server" CommandName="Delete" Text="Изтриване" />
  </EditItemTemplate>
  <InsertItemTemplate>
    Документ <asp:DropDownList ID="DropDownListDoc_id" runat="server" DataSourceID="SqlDataSourceDocumenti" DataTextField="des" DataValueField="doc_id" SelectedValue='<%# Bind("doc_id") %>' />
    № <asp:TextBox ID="doc_nomTextBox" runat="server" Text='<%# Bind("doc_nom") %>' />
    от <asp:TextBox ID="doc_dateTextBox" runat="server" Text='<%# Bind("doc_date") %>' /><br />
    Дата на контиране <asp:TextBox ID="contir_dateTextBox" runat="server" Text='<%# Bind("contir_date") %>' /><br />
    Контрагент <asp:DropDownList ID="DropDownListCompany" runat="server" DataSourceID="SqlDataSourceCompany" DataTextField="name" DataValueField="tax_number" SelectedValue='<%# Bind("tax_number") %>' />
    Папка <asp:DropDownList ID="DropDownListPapki" runat="server" DataSourceID="SqlDataSourcePapki" DataTextField="des" DataValueField="papka_id" SelectedValue='<%# Bind("papka_id") %>' />
    Поръчка <asp:DropDownList ID="DropDownListOrders" runat="server" DataSourceID="SqlDataSourceOrders" DataTextField="order_id" DataValueField="order_id" SelectedValue='<%# Bind("order_id") %>' /><br />
    Сума <asp:TextBox ID="sumaTextBox" runat="server" Text='<%# Bind("suma") %>' />
    Валута <asp:DropDownList ID="DropDownListMeasure" runat="server" DataSourceID="SqlDataSourceMeasure" DataTextField="measure_id" DataValueField="measure_id" SelectedValue='<%# Bind("val_id") %>' />
    сума <asp:TextBox ID="suma_valTextBox" runat="server" Text='<%# Bind("suma_val") %>' />
    курс <asp:TextBox ID="fixingTextBox" runat="server" Text='<%# Bind("fixing") %>' /><br />
    Основание <asp:TextBox ID="TextBox_note" runat="server" Text='<%# Bind("note") %>' />
    <asp:DropDownList ID="DropDownList7" runat="server" DataSourceID="SqlDataSourceNotes" DataTextField="des" DataValueField="des" AppendDataBoundItems="true"><asp:ListItem /></asp:DropDownList>
    <asp:Button ID="Button1" runat="server" Text="Вземи" OnClick="Button1_Click" /><br />
    <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" />
    <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="InsertCancelButton_Click1" />
  </InsertItemTemplate>
</asp:FormView>
<br />
<asp:GridView ID="GridViewContir" runat="server" DataSourceID="ObjectDataSourceContirovki" DataKeyNames="uniq_chro,uniq_cont"
  AutoGenerateColumns="false" EmptyDataText="Няма контировки">
  <Columns>
    <asp:TemplateField HeaderText="Сметка">
      <ItemTemplate><asp:Label ID="label_account" runat="server" Text='<%# Eval("account") %>' /><asp:Label ID="label_uniq_part" runat="server" Visible="false" Text='<%# Eval("uniq_part") %>' /></ItemTemplate>
      <EditItemTemplate><asp:DropDownList ID="DropDownListAccount" runat="server" DataSourceID="SqlDataSourceAccount" DataTextField="des" DataValueField="account" SelectedValue='<%# Bind("account") %>' /></EditItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField HeaderText="Аналитика 1">
      <ItemTemplate><asp:Label ID="label_AH1" runat="server" Text='<%# Eval("p1_id") %>' /></ItemTemplate>
      <EditItemTemplate><asp:DropDownList ID="DropDownListAH1" runat="server" DataSourceID="SqlDataSourceAH1" DataTextField="p1_id" DataValueField="p1_id" AppendDataBoundItems="true" SelectedValue='<%# Bind("p1_id") %>'><asp:ListItem /></asp:DropDownList></EditItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField HeaderText="Аналитика 2">
      <ItemTemplate><asp:Label ID="label_AH2" runat="server" Text='<%# Eval("p2_id") %>' /></ItemTemplate>
      <EditItemTemplate><asp:DropDownList ID="DropDownListAH2" runat="server" DataSourceID="SqlDataSourceAH2" DataTextField="p2_id" DataValueField="p2_id" AppendDataBoundItems="true" SelectedValue='<%# Bind("p2_id") %>'><asp:ListItem /></asp:DropDownList></EditItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField HeaderText="Аналитика 3">
      <ItemTemplate><asp:Label ID="label_AH3" runat="server" Text='<%# Eval("p3_id") %>' /></ItemTemplate>
      <EditItemTemplate><asp:DropDownList ID="DropDownListAH3" runat="server" DataSourceID="SqlDataSourceAH3" DataTextField="p3_id" DataValueField="p3_id" AppendDataBoundItems="true" SelectedValue='<%# Bind("p3_id") %>'><asp:ListItem /></asp:DropDownList></EditItemTemplate>
    </asp:TemplateField>
    <asp:BoundField HeaderText="Дебит" DataField="debit" />
    <asp:BoundField HeaderText="Кредит" DataField="kredit" />
    <asp:BoundField HeaderText="Дебит к-во" DataField="debit_mat" />
    <asp:BoundField HeaderText="Кредит к-во" DataField="kredit_mat" />
    <asp:TemplateField HeaderText="Сделка">
      <ItemTemplate><%# Eval("name") %></ItemTemplate>
      <EditItemTemplate><asp:DropDownList ID="DropDownListKontragent" runat="server" DataSourceID="SqlDataSourceKontragent" DataTextField="name" DataValueField="name" AppendDataBoundItems="true" SelectedValue='<%# Bind("name") %>'><asp:ListItem /></asp:DropDownList></EditItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField>
      <ItemTemplate>
        <asp:LinkButton ID="EditButton" runat="server" CommandName="Edit" Text="Редакция" />
        <asp:LinkButton ID="DeleteButton" runat="server" CommandName="Delete" Text="Изтриване" />
        <asp:LinkButton ID="SelectButton" runat="server" CommandName="Select" Text="Избор" />
      </ItemTemplate>
      <EditItemTemplate>
        <asp:LinkButton ID="UpdateButton" runat="server" CommandName="Update" Text="Запис" />
        <asp:LinkButton ID="CancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="UpdateCancelButton_Click1" />
      </EditItemTemplate>
    </asp:TemplateField>
    <asp:ButtonField CommandName="sdelka" Text="Приключване на сделка" />
  </Columns>
</asp:GridView>
<asp:LinkButton ID="NewButton" runat="server" Text="Нова контировка" />
<asp:FormView ID="Form_chron" runat="server" DataSourceID="ObjectDataSourceContirovki" DefaultMode="Insert" Visible="false">
  <InsertItemTemplate>
    Сметка <asp:DropDownList ID="DropDownListAccount" runat="server" DataSourceID="SqlDataSourceAccount" DataTextField="des" DataValueField="account" SelectedValue='<%# Bind("account") %>' />
    аналитики <asp:TextBox ID="p1_idTextBox" runat="server" Text='<%# Bind("p1_id") %>' />
    <asp:TextBox ID="p2_idTextBox" runat="server" Text='<%# Bind("p2_id") %>' />
    <asp:TextBox ID="p3_idTextBox" runat="server" Text='<%# Bind("p3_id") %>' /><br />
    Дебит <asp:TextBox ID="debitTextBox" runat="server" Text='<%# Bind("debit") %>' />
    Кредит <asp:TextBox ID="kreditTextBox" runat="server" Text='<%# Bind("kredit") %>' />
    Дебит к-во <asp:TextBox ID="debit_matTextBox" runat="server" Text='<%# Bind("debit_mat") %>' />
    Кредит к-во <asp:TextBox ID="kredit_matTextBox" runat="server" Text='<%# Bind("kredit_mat") %>' /><br />
    Сделка <asp:DropDownList ID="DropDownListKontragent" runat="server" DataSourceID="SqlDataSourceKontragent" DataTextField="name" DataValueField="name" AppendDataBoundItems="true" SelectedValue='<%# Bind("name") %>'><asp:ListItem /></asp:DropDownList><br />
    <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" />
    <asp:LinkButton ID="InsertCancelButton" runat="server" Text="Отказ" OnClick="InsertCancelButton_Click" />
  </InsertItemTemplate>
</asp:FormView>
</form>
</body>
</html>
