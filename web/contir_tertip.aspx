<%@ Page Language="C#" AutoEventWireup="false" Inherits="contir_tertip" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Копиране на контировки</title></head>
<body>
<form id="form1" runat="server">
<asp:SqlDataSource ID="SqlDataSource1" runat="server"
  SelectCommand="SELECT c.uniq_cont, c.i_cert, c.contir_date, c.doc_nom, c.doc_date, c.tax_number, k.name, c.papka_id, c.order_id, c.note, c.val_id, c.suma
    FROM contir c LEFT JOIN company k ON c.tax_number = k.tax_number WHERE c.doc_id = @doc_id ORDER BY c.contir_date DESC, c.i_cert DESC">
  <SelectParameters><asp:QueryStringParameter Name="doc_id" QueryStringField="doc_id" Type="Int32" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="SqlDataSource2" runat="server"
  SelectCommand="SELECT account, p1_id, p2_id, p3_id, debit, kredit, debit_mat, kredit_mat, name FROM chron_debit_kredit_internet WHERE uniq_cont = @uniq_cont ORDER BY flag_dk DESC, account">
  <SelectParameters><asp:ControlParameter Name="uniq_cont" ControlID="GridViewDoc_filter" PropertyName="SelectedValue" /></SelectParameters>
</asp:SqlDataSource>
Документи от този вид:
<asp:GridView ID="GridViewDoc_filter" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="uniq_cont" AutoGenerateColumns="false"
  AutoGenerateSelectButton="true" EmptyDataText="Няма документи">
  <SelectedRowStyle Font-Bold="true" />
  <Columns>
    <asp:BoundField HeaderText="Рег.№" DataField="i_cert" />
    <asp:BoundField HeaderText="Контиране" DataField="contir_date" DataFormatString="{0:d}" />
    <asp:BoundField HeaderText="Номер" DataField="doc_nom" />
    <asp:BoundField HeaderText="Дата" DataField="doc_date" DataFormatString="{0:d}" />
    <asp:BoundField HeaderText="Сума" DataField="suma" DataFormatString="{0:0.00}" />
    <asp:TemplateField HeaderText="Контрагент, папка, поръчка, основание, валута">
      <ItemTemplate>
        <asp:Label ID="label_uniq_cont" runat="server" Visible="false" Text='<%# Eval("uniq_cont") %>' />
        <asp:Label ID="label_tax_number" runat="server" Text='<%# Eval("tax_number") %>' /> <%# Eval("name") %>,
        <asp:Label ID="label_papka_id" runat="server" Text='<%# Eval("papka_id") %>' />,
        <asp:Label ID="label_order_id" runat="server" Text='<%# Eval("order_id") %>' />,
        <asp:Label ID="label_note" runat="server" Text='<%# Eval("note") %>' />,
        <asp:Label ID="label_val_id" runat="server" Text='<%# Eval("val_id") %>' />
      </ItemTemplate>
    </asp:TemplateField>
  </Columns>
</asp:GridView>
Избран ред <asp:TextBox ID="TextBox_current" runat="server" Width="40" /><br />
Контировки на избрания документ:
<asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource2" AutoGenerateColumns="false">
  <Columns>
    <asp:BoundField HeaderText="Сметка" DataField="account" />
    <asp:BoundField HeaderText="Аналитика 1" DataField="p1_id" />
    <asp:BoundField HeaderText="Аналитика 2" DataField="p2_id" />
    <asp:BoundField HeaderText="Аналитика 3" DataField="p3_id" />
    <asp:BoundField HeaderText="Дебит" DataField="debit" DataFormatString="{0:0.00}" />
    <asp:BoundField HeaderText="Кредит" DataField="kredit" DataFormatString="{0:0.00}" />
    <asp:BoundField HeaderText="Дебит к-во" DataField="debit_mat" />
    <asp:BoundField HeaderText="Кредит к-во" DataField="kredit_mat" />
    <asp:BoundField HeaderText="Сделка" DataField="name" />
  </Columns>
</asp:GridView>
<asp:Button ID="Button_copy" runat="server" Text="Копирай контировките в отворения документ" />
</form>
</body>
</html>
