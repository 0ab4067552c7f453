<%@ Page AutoEventWireup="false" Language="C#" Inherits="Nomenkalturi_accounts_partidi" %>
<html>
<head runat="server"><title>Партиди</title></head>
<body>
<form id="form1" runat="server">
  <asp:Menu ID="Menu1" runat="server" Orientation="Horizontal" DataSourceID="XmlDataSource1">
    <DataBindings><asp:MenuItemBinding DataMember="item" TextField="text" NavigateUrlField="url" /></DataBindings>
  </asp:Menu>
  Партиди на сметка <asp:Label ID="account" runat="server" /> / <asp:Label ID="sub_account" runat="server" />
  <asp:SqlDataSource ID="SqlDataSource1" runat="server" ProviderName="System.Data.SqlClient"
    SelectCommand="SELECT measure_id, des FROM measure ORDER BY measure_id" />
  <asp:SqlDataSource ID="SqlDataSourcePartidi" runat="server" ProviderName="System.Data.SqlClient" OldValuesParameterFormatString="original_{0}"
    SelectCommand="SELECT uniq_part, p1_id, p2_id, p3_id, measure_id FROM account_partidi WHERE account = @account AND sub_account = @sub_account ORDER BY p1_id, p2_id, p3_id"
    InsertCommand="INSERT INTO account_partidi (account, sub_account, p1_id, p2_id, p3_id, measure_id) VALUES (@account, @sub_account, @p1_id, @p2_id, @p3_id, @measure_id)"
    UpdateCommand="UPDATE account_partidi SET p1_id = @p1_id, p2_id = @p2_id, p3_id = @p3_id, measure_id = @measure_id WHERE uniq_part = @original_uniq_part"
    DeleteCommand="DELETE FROM account_partidi WHERE uniq_part = @original_uniq_part">
    <SelectParameters>
      <asp:ControlParameter Name="account" ControlID="account" PropertyName="Text" />
      <asp:ControlParameter Name="sub_account" ControlID="sub_account" PropertyName="Text" />
    </SelectParameters>
    <InsertParameters>
      <asp:Parameter Name="measure_id" />
    </InsertParameters>
  </asp:SqlDataSource>
  <asp:XmlDataSource ID="XmlDataSource1" runat="server" DataFile="~/partidi_menu.xml" XPath="/menu/item" />
  <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSourcePartidi" DataKeyNames="uniq_part" AutoGenerateColumns="False">
    <Columns>
      <asp:CommandField ShowEditButton="True" ShowDeleteButton="True" EditText="Редакция" DeleteText="Изтриване" UpdateText="Запис" CancelText="Отказ" />
      <asp:BoundField DataField="p1_id" HeaderText="Аналитичност 1" />
      <asp:BoundField DataField="p2_id" HeaderText="Аналитичност 2" />
      <asp:BoundField DataField="p3_id" HeaderText="Аналитичност 3" />
      <asp:BoundField DataField="measure_id" HeaderText="Мярка" />
    </Columns>
  </asp:GridView>
  <asp:LinkButton ID="NewButton" runat="server" Text="Нова партида" />
  <asp:FormView ID="FormView1" runat="server" DataSourceID="SqlDataSourcePartidi" DefaultMode="Insert" Visible="False">
    <InsertItemTemplate>
      Аналитичност 1 <asp:TextBox ID="p1_idTextBox" runat="server" Text='<%# Bind("p1_id") %>' /><br />
      Аналитичност 2 <asp:TextBox ID="p2_idTextBox" runat="server" Text='<%# Bind("p2_id") %>' /><br />
      Аналитичност 3 <asp:TextBox ID="p3_idTextBox" runat="server" Text='<%# Bind("p3_id") %>' /><br />
      Мярка <asp:DropDownList ID="DropDownListMeasure" runat="server" DataSourceID="SqlDataSource1" DataTextField="des" DataValueField="measure_id" AppendDataBoundItems="true" SelectedValue='<%# Bind("measure_id") %>'><asp:ListItem /></asp:DropDownList><br />
      <asp:LinkButton ID="InsertButton" runat="server" CommandName="Insert" Text="Запис" OnClick="InsertButton_Click" />
      <asp:LinkButton ID="InsertCancelButton" runat="server" CommandName="Cancel" Text="Отказ" OnClick="InsertCancelButton_Click" />
    </InsertItemTemplate>
  </asp:FormView>
</form>
</body>
</html>
