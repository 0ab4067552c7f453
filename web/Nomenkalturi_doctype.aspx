<%@ Page AutoEventWireup="false" Language="C#" Inherits="Nomenkalturi_doctype" %>
<html>
<head runat="server"><title>Видове документи</title></head>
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
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="doc_id" AutoGenerateColumns="False">
    <Columns>
      <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" EditText="Редакция" DeleteText="Изтриване" UpdateText="Запис" CancelText="Отказ" />
      <asp:BoundField DataField="doc_id" HeaderText="Код" ReadOnly="True" />
      <asp:BoundField DataField="des" HeaderText="Наименование" />
      <asp:BoundField DataField="type_id" HeaderText="Вид сметка" />
      <asp:BoundField DataField="doc_kind" HeaderText="Вид документ" />
      <asp:BoundField DataField="rate_bp" HeaderText="ДДС %" />
      <asp:BoundField DataField="doc_type" HeaderText="Дневник" />
      <asp:BoundField DataField="doc_par" HeaderText="Група плащане" />
      <asp:CheckBoxField DataField="dds_smetka" HeaderText="Само ДДС" />
      <asp:BoundField DataField="def_papka" HeaderText="Папка" />
    </Columns>
  </asp:GridView>
  <asp:LinkButton ID="NewButton" runat="server" Text="Нов вид документ" />
  <asp:FormView ID="FormView1" runat="server" DataSourceID="SqlDataSource1" DefaultMode="Insert" Visible="False">
    <InsertItemTemplate>
      Код <asp:TextBox ID="doc_idTextBox" runat="server" Text='<%# Bind("doc_id") %>' /><br />
      Наименование <asp:TextBox ID="desTextBox" runat="server" Text='<%# Bind("des") %>' /><br />
      Вид сметка <asp:TextBox ID="type_idTextBox" runat="server" Text='<%# Bind("type_id") %>' /><br />
      Вид документ (1, 2 фактура) <asp:TextBox ID="doc_kindTextBox" runat="server" Text='<%# Bind("doc_kind") %>' /><br />
      ДДС % <asp:TextBox ID="rate_bpTextBox" runat="server" Text='<%# Bind("rate_bp") %>' /><br />
      Дневник (1 продажби, 2 покупки, 0 без) <asp:TextBox ID="doc_typeTextBox" runat="server" Text='<%# Bind("doc_type") %>' /><br />
      Група плащане <asp:TextBox ID="doc_parTextBox" runat="server" Text='<%# Bind("doc_par") %>' /><br />
      Само ДДС <asp:CheckBox ID="dds_smetkaCheckBox" runat="server" Checked='<%# Bind("dds_smetka") %>' /><br />
      Папка <asp:DropDownList ID="DropDownListPapki" runat="server" DataSourceID="SqlDataSourcePapki" DataTextField="des" DataValueField="papka_id" AppendDataBoundItems="true" SelectedValue='<%# Bind("def_papka") %>'><asp:ListItem /></asp:DropDownList><br />
      <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" OnClick="InsertButton_Click" />
      <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="InsertCancelButton_Click" />
    </InsertItemTemplate>
  </asp:FormView>
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" OldValuesParameterFormatString="original_{0}"
    SelectCommand="SELECT doc_id, des, type_id, doc_kind, rate_bp, doc_type, doc_par, dds_smetka, def_papka FROM doctype ORDER BY doc_id"
    InsertCommand="INSERT INTO doctype (doc_id, des, type_id, doc_kind, rate_bp, doc_type, doc_par, dds_smetka, def_papka) VALUES (@doc_id, @des, @type_id, @doc_kind, @rate_bp, @doc_type, @doc_par, @dds_smetka, @def_papka)"
    UpdateCommand="UPDATE doctype SET des = @des, type_id = @type_id, doc_kind = @doc_kind, rate_bp = @rate_bp, doc_type = @doc_type, doc_par = @doc_par, dds_smetka = @dds_smetka, def_papka = @def_papka WHERE doc_id = @original_doc_id"
    DeleteCommand="DELETE FROM doctype WHERE doc_id = @original_doc_id">
    <InsertParameters>
      <asp:Parameter Name="type_id" />
      <asp:Parameter Name="def_papka" />
    </InsertParameters>
    <UpdateParameters>
      <asp:Parameter Name="type_id" />
      <asp:Parameter Name="def_papka" />
    </UpdateParameters>
  </asp:SqlDataSource>
  <asp:SqlDataSource ID="SqlDataSourcePapki" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT papka_id, des FROM papki ORDER BY papka_id" />
</form>
</body>
</html>
