<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_build_contir_chron_dk" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Документи с контировки</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/spr_reports.aspx" Text="Назад" />
        <h3>Документи с контировки от <asp:Label ID="data1" runat="server" /> до <asp:Label ID="data2" runat="server" /></h3>
        Документ <asp:Label ID="dokument" runat="server" /> Контрагент <asp:Label ID="kontragent" runat="server" /> Папка <asp:Label ID="papka" runat="server" />
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False">
            <Columns>
                <asp:TemplateField HeaderText="Документ">
                    <ItemTemplate>
                        <%# Eval("des") %> <%# Eval("doc_nom") %> <%# Eval("doc_date", "{0:dd.MM.yyyy}") %> <%# Eval("name") %>
                        <asp:HiddenField ID="uniq_cont" runat="server" Value='<%# Eval("uniq_cont") %>' />
                        <asp:GridView ID="GridView2" runat="server" DataSourceID="SqlDataSource2" AutoGenerateColumns="False">
                            <Columns>
                                <asp:BoundField DataField="account" HeaderText="Сметка" />
                                <asp:BoundField DataField="des" HeaderText="Наименование" />
                                <asp:BoundField DataField="p1_id" HeaderText="Аналитичност" />
                                <asp:BoundField DataField="debit" HeaderText="Дебит" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                                <asp:BoundField DataField="kredit" HeaderText="Кредит" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                            </Columns>
                        </asp:GridView>
                        <asp:SqlDataSource ID="SqlDataSource2" runat="server" ProviderName="System.Data.SqlClient" ConnectionString="<%$ ConnectionStrings:velroLor2005ConnectionString2 %>"
                            SelectCommand="SELECT account, des, p1_id, debit, kredit FROM chron_debit_kredit_internet WHERE uniq_cont = @uniq_cont ORDER BY flag_dk DESC, account">
                            <SelectParameters>
                                <asp:ControlParameter Name="uniq_cont" ControlID="uniq_cont" PropertyName="Value" />
                            </SelectParameters>
                        </asp:SqlDataSource>
                    </ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="suma" HeaderText="Сума" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="note" HeaderText="Основание" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient"
            SelectCommand="SELECT c.uniq_cont, c.contir_date, d.des, c.doc_nom, c.doc_date, co.name, c.suma, c.note FROM contir c JOIN doctype d ON d.doc_id = c.doc_id LEFT JOIN company co ON co.tax_number = c.tax_number WHERE c.contir_date BETWEEN @p1 AND @p2 AND c.doc_id = @p3 AND c.tax_number = @p4 AND c.papka_id = @p5 AND c.f_hron = 1 ORDER BY c.contir_date, c.doc_nom">
            <SelectParameters>
                <asp:SessionParameter Name="p1" SessionField="p1" />
                <asp:SessionParameter Name="p2" SessionField="p2" />
                <asp:SessionParameter Name="p3" SessionField="p3" />
                <asp:SessionParameter Name="p4" SessionField="p4" />
                <asp:SessionParameter Name="p5" SessionField="p5" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
