<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_build_proba" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Документи</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/DesktopDefault.aspx" Text="Назад" />
        <h3>Документи <asp:Label ID="data1" runat="server" /> <asp:Label ID="data2" runat="server" /></h3>
        Документ <asp:DropDownList ID="DropDownListDoc" runat="server" DataSourceID="SqlDataSourceDokumenti" DataTextField="des" DataValueField="doc_id" />
        Контрагент <asp:DropDownList ID="DropDownListCompany" runat="server" DataSourceID="SqlDataSourceCompany" DataTextField="name" DataValueField="tax_number" />
        Папка <asp:DropDownList ID="DropDownListPapki" runat="server" DataSourceID="SqlDataSourcePapki" DataTextField="des" DataValueField="papka_id" />
        <asp:Button ID="Button1" runat="server" Text="Покажи" />
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False">
            <Columns>
                <asp:TemplateField HeaderText="№" />
                <asp:BoundField DataField="doc_nom" HeaderText="Номер" />
                <asp:BoundField DataField="doc_date" HeaderText="Дата" DataFormatString="{0:dd.MM.yyyy}" />
                <asp:BoundField DataField="suma" HeaderText="Сума" DataFormatString="{0:f}" ItemStyle-HorizontalAlign="Right" />
                <asp:BoundField DataField="note" HeaderText="Основание" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" ConnectionString="<%$ ConnectionStrings:velroLor2005ConnectionString2 %>"
            SelectCommand="SELECT doc_nom, doc_date, suma, note FROM contir WHERE doc_id = @doc_id AND tax_number = @tax_number AND papka_id = @papka_id ORDER BY doc_date, doc_nom">
            <SelectParameters>
                <asp:ControlParameter Name="doc_id" ControlID="DropDownListDoc" PropertyName="SelectedValue" />
                <asp:ControlParameter Name="tax_number" ControlID="DropDownListCompany" PropertyName="SelectedValue" />
                <asp:ControlParameter Name="papka_id" ControlID="DropDownListPapki" PropertyName="SelectedValue" />
            </SelectParameters>
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="SqlDataSourceDokumenti" runat="server" ProviderName="System.Data.SqlClient" ConnectionString="<%$ ConnectionStrings:velroLor2005ConnectionString2 %>"
            SelectCommand="SELECT doc_id, des FROM doctype ORDER BY doc_id" />
        <asp:SqlDataSource ID="SqlDataSourceCompany" runat="server" ProviderName="System.Data.SqlClient" ConnectionString="<%$ ConnectionStrings:velroLor2005ConnectionString2 %>"
            SelectCommand="SELECT tax_number, name FROM company ORDER BY name" />
        <asp:SqlDataSource ID="SqlDataSourcePapki" runat="server" ProviderName="System.Data.SqlClient" ConnectionString="<%$ ConnectionStrings:velroLor2005ConnectionString2 %>"
            SelectCommand="SELECT papka_id, des FROM papki ORDER BY papka_id" />
    </form>
</body>
</html>
