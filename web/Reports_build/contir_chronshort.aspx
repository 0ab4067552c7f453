<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_build_contir_chronshort" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Документи</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/spr_reports.aspx" Text="Назад" />
        <h3>Документи от <asp:Label ID="data1" runat="server" /> до <asp:Label ID="data2" runat="server" /></h3>
        Документ <asp:Label ID="dokument" runat="server" /> Контрагент <asp:Label ID="kontragent" runat="server" /> Папка <asp:Label ID="papka" runat="server" />
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False" ShowFooter="True">
            <Columns>
                <asp:TemplateField HeaderText="№" />
                <asp:BoundField DataField="des" HeaderText="Документ" />
                <asp:BoundField DataField="doc_nom" HeaderText="Номер" />
                <asp:BoundField DataField="doc_date" HeaderText="Дата" DataFormatString="{0:dd.MM.yyyy}" />
                <asp:BoundField DataField="name" HeaderText="Контрагент" />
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
