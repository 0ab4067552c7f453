<%@ Page Language="C#" AutoEventWireup="false" Inherits="contir_filter_new" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Документи</title></head>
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
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:SqlDataSource ID="SqlDataSourceCompany" runat="server" SelectCommand="SELECT tax_number, name FROM company ORDER BY name" />
<asp:SqlDataSource ID="SqlDataSourceDocumenti" runat="server" SelectCommand="SELECT doc_id, des FROM doctype ORDER BY des" />
<asp:SqlDataSource ID="SqlDataSourcePapki" runat="server" SelectCommand="SELECT papka_id, des FROM papki ORDER BY papka_id" />
<asp:SqlDataSource ID="SqlDataSource1" runat="server"
  SelectCommand="SELECT c.uniq_cont, c.i_cert, c.contir_date, c.doc_nom, c.doc_date, d.des AS desd, k.name, c.suma, c.note, c.f_hron
    FROM contir c LEFT JOIN doctype d ON c.doc_id = d.doc_id LEFT JOIN company k ON c.tax_number = k.tax_number
    WHERE c.contir_date &gt;= @c_date1 AND c.contir_date &lt;= @c_date2
      AND (@tax_number = 'Всички' OR c.tax_number = @tax_number) AND (@doc_id = -99 OR c.doc_id = @doc_id)
      AND (@papka_id = -99 OR c.papka_id = @papka_id)
      AND (@cont_day = '-99' OR CONVERT(char(10), c.create_date, 104) = @cont_day)
    ORDER BY c.contir_date, c.i_cert">
  <SelectParameters>
    <asp:SessionParameter Name="c_date1" SessionField="c_date1" Type="DateTime" />
    <asp:SessionParameter Name="c_date2" SessionField="c_date2" Type="DateTime" />
    <asp:ControlParameter Name="tax_number" ControlID="DropDownListCompany" PropertyName="SelectedValue" Type="String" />
    <asp:ControlParameter Name="doc_id" ControlID="DropDownListDoc" PropertyName="SelectedValue" Type="Int32" />
    <asp:ControlParameter Name="papka_id" ControlID="DropDownListPapki" PropertyName="SelectedValue" Type="Int32" />
    <asp:ControlParameter Name="cont_day" ControlID="DropDownListDay" PropertyName="SelectedValue" Type="String" />
  </SelectParameters>
</asp:SqlDataSource>
<asp:UpdatePanel ID="UpdatePanel1" runat="server">
<ContentTemplate>
  Период <asp:Label ID="data1" runat="server" /> - <asp:Label ID="data2" runat="server" /><br />
  Контрагент <asp:DropDownList ID="DropDownListCompany" runat="server" DataSourceID="SqlDataSourceCompany"
    DataTextField="name" DataValueField="tax_number" AppendDataBoundItems="true"><asp:ListItem Value="Всички">Всички</asp:ListItem></asp:DropDownList>
  Документ <asp:DropDownList ID="DropDownListDoc" runat="server" DataSourceID="SqlDataSourceDocumenti"
    DataTextField="des" DataValueField="doc_id" AppendDataBoundItems="true"><asp:ListItem Value="-99">Всички</asp:ListItem></asp:DropDownList>
  Папка <asp:DropDownList ID="DropDownListPapki" runat="server" DataSourceID="SqlDataSourcePapki"
    DataTextField="des" DataValueField="papka_id" AppendDataBoundItems="true"><asp:ListItem Value="-99">Всички</asp:ListItem></asp:DropDownList>
  Въведени <asp:DropDownList ID="DropDownListDay" runat="server">
    <asp:ListItem Value="-99">през периода</asp:ListItem>
    <asp:ListItem>днес</asp:ListItem>
  </asp:DropDownList>
  <asp:Button ID="Button1" runat="server" Text="Филтър" />
  <asp:GridView ID="GridViewDoc_filter" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="uniq_cont"
    AutoGenerateColumns="false" AllowPaging="true" EmptyDataText="Няма документи">
    <Columns>
      <asp:HyperLinkField HeaderText="Рег.№" DataTextField="i_cert" DataNavigateUrlFields="uniq_cont"
        DataNavigateUrlFormatString="contir_form_new.aspx?uniq_cont={0}" />
      <asp:BoundField HeaderText="Контиране" DataField="contir_date" DataFormatString="{0:d}" />
      <asp:BoundField HeaderText="Документ" DataField="desd" />
      <asp:BoundField HeaderText="Номер" DataField="doc_nom" />
      <asp:BoundField HeaderText="Дата" DataField="doc_date" DataFormatString="{0:d}" />
      <asp:BoundField HeaderText="Контрагент" DataField="name" />
      <asp:BoundField HeaderText="Сума" DataField="suma" DataFormatString="{0:0.00}" />
      <asp:BoundField HeaderText="Основание" DataField="note" />
      <asp:CheckBoxField HeaderText="Осчетоводен" DataField="f_hron" />
    </Columns>
  </asp:GridView>
</ContentTemplate>
</asp:UpdatePanel>
</form>
</body>
</html>
