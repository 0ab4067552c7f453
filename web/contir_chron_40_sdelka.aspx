<%@ Page Language="C#" AutoEventWireup="false" Inherits="contir_chron_40_sdelka" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>Приключване на сделка</title></head>
<body>
<form id="form1" runat="server">
<asp:SqlDataSource ID="SqlDataSource1" runat="server"
  SelectCommand="SELECT uniq_cor, i_cert, doc_nom, doc_date, name, debit, kredit, balance, debit_mat, kredit_mat, balance_mat FROM contir_chron_40_sdelka
    WHERE tax_number = @tax_number AND account = @account AND sub_account = @sub_account AND balance &lt;&gt; 0 ORDER BY i_cert">
  <SelectParameters>
    <asp:QueryStringParameter Name="tax_number" QueryStringField="tax_number" Type="String" />
    <asp:QueryStringParameter Name="account" QueryStringField="account" Type="Int16" />
    <asp:QueryStringParameter Name="sub_account" QueryStringField="sub_account" Type="Int16" />
  </SelectParameters>
</asp:SqlDataSource>
Контрагент и сметка <asp:TextBox ID="TextBox_Kontragent" runat="server" Width="400" /><br />
Отворени сделки:
<asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" DataKeyNames="uniq_cor" AutoGenerateColumns="false"
  AutoGenerateSelectButton="true" EmptyDataText="Няма отворени сделки">
  <Columns>
    <asp:BoundField HeaderText="Рег.№" DataField="i_cert" />
    <asp:BoundField HeaderText="Номер" DataField="doc_nom" />
    <asp:BoundField HeaderText="Дата" DataField="doc_date" DataFormatString="{0:d}" />
    <asp:BoundField HeaderText="Контрагент" DataField="name" />
    <asp:TemplateField HeaderText="Дебит"><ItemTemplate><asp:Label ID="label_debit" runat="server" Text='<%# Eval("debit") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Кредит"><ItemTemplate><asp:Label ID="label_kredit" runat="server" Text='<%# Eval("kredit") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Остатък"><ItemTemplate><asp:Label ID="label_ostatak" runat="server" Text='<%# Eval("balance") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Дебит к-во"><ItemTemplate><asp:Label ID="label_debitm" runat="server" Text='<%# Eval("debit_mat") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Кредит к-во"><ItemTemplate><asp:Label ID="label_kreditm" runat="server" Text='<%# Eval("kredit_mat") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Остатък к-во"><ItemTemplate><asp:Label ID="label_ostatakm" runat="server" Text='<%# Eval("balance_mat") %>' /></ItemTemplate></asp:TemplateField>
  </Columns>
</asp:GridView>
</form>
</body>
</html>
