<%@ Page AutoEventWireup="false" Language="C#" Inherits="File_connection" %>
<html>
<head runat="server"><title>Връзка</title></head>
<body>
<form id="form1" runat="server">
  <asp:Label ID="Label5" runat="server" Text="Връзка с базата данни" Font-Bold="true" /><br />
  <asp:Label ID="Label1" runat="server" Text="Сървър" /> <asp:TextBox ID="t_server" runat="server" /><br />
  <asp:Label ID="Label3" runat="server" Text="Сървър на справките" /> <asp:TextBox ID="t_reportserver" runat="server" /><br />
  <asp:CheckBox ID="CheckBox" runat="server" Visible="false" />
  <asp:Label ID="Label4" runat="server" Text="Потребител" /> <asp:TextBox ID="t_sa" runat="server" /><br />
  Парола <asp:TextBox ID="t_password" runat="server" TextMode="Password" /><br />
  <asp:Label ID="Label2" runat="server" Text="База данни" /> <asp:TextBox ID="t_database" runat="server" /><br />
  <asp:Button ID="OK" runat="server" Text="OK" /><br />
  <asp:Label ID="Messagelabel" runat="server" ForeColor="Red" />
</form>
</body>
</html>
