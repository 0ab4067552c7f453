<%@ Page Language="C#" AutoEventWireup="false" Inherits="Reports_build_Oborotna_anal40" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Оборотна ведомост по контрагент</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/spr_reports.aspx" Text="Назад" />
        <h3>Оборотна ведомост по контрагент</h3>
        От <asp:TextBox ID="data1" runat="server" ReadOnly="True" /> до <asp:TextBox ID="data2" runat="server" ReadOnly="True" />
        Сметка <asp:TextBox ID="account" runat="server" ReadOnly="True" /> / <asp:TextBox ID="sub_account" runat="server" ReadOnly="True" />
        Контрагент <asp:TextBox ID="kontragent" runat="server" ReadOnly="True" />
        <asp:CheckBox ID="CheckBox_mat" runat="server" Text="Материални" Enabled="False" />
        <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" AutoGenerateColumns="False" ShowFooter="True">
            <Columns>
                <asp:TemplateField HeaderText="Документ">
                    <ItemTemplate><%# Eval("name") %> <%# Eval("doc_nom") %> <%# Eval("doc_date", "{0:dd.MM.yyyy}") %></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_sum" runat="server" /><br /><asp:Label ID="Label_sum_mat" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Н.салдо Дт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_debit_s" runat="server" Text='<%# Eval("debit_s", "{0:f}") %>' /><br /><asp:Label ID="Label_debit_s_mat" runat="server" Text='<%# Eval("debit_s_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_sd" runat="server" /><br /><asp:Label ID="Label_sd_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Н.салдо Кт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_kredit_s" runat="server" Text='<%# Eval("kredit_s", "{0:f}") %>' /><br /><asp:Label ID="Label_kredit_s_mat" runat="server" Text='<%# Eval("kredit_s_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_sk" runat="server" /><br /><asp:Label ID="Label_sk_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Оборот Дт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_debit2" runat="server" Text='<%# Eval("debit2", "{0:f}") %>' /><br /><asp:Label ID="Label_debit2_mat" runat="server" Text='<%# Eval("debit2_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_od" runat="server" /><br /><asp:Label ID="Label_od_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Оборот Кт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_kredit2" runat="server" Text='<%# Eval("kredit2", "{0:f}") %>' /><br /><asp:Label ID="Label_kredit2_mat" runat="server" Text='<%# Eval("kredit2_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_ok" runat="server" /><br /><asp:Label ID="Label_ok_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Кр.салдо Дт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_debit_e" runat="server" Text='<%# Eval("debit_e", "{0:f}") %>' /><br /><asp:Label ID="Label_debit_e_mat" runat="server" Text='<%# Eval("debit_e_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_kd" runat="server" /><br /><asp:Label ID="Label_kd_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Кр.салдо Кт" ItemStyle-HorizontalAlign="Right">
                    <ItemTemplate><asp:Label ID="Label_kredit_e" runat="server" Text='<%# Eval("kredit_e", "{0:f}") %>' /><br /><asp:Label ID="Label_kredit_e_mat" runat="server" Text='<%# Eval("kredit_e_mat", "{0:f}") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="Label_kk" runat="server" /><br /><asp:Label ID="Label_kk_m" runat="server" /></FooterTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient" CancelSelectOnNullParameter="False">
            <SelectParameters>
                <asp:Parameter Name="p1" DefaultValue="1" />
                <asp:Parameter Name="p2" DefaultValue="0" />
                <asp:SessionParameter Name="p3" SessionField="p1" />
                <asp:SessionParameter Name="p4" SessionField="p2" />
                <asp:SessionParameter Name="p5" SessionField="p3" />
                <asp:SessionParameter Name="p6" SessionField="p4" />
                <asp:SessionParameter Name="p7" SessionField="p5" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
