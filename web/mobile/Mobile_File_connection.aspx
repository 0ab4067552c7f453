<%@ Page Language="C#" AutoEventWireup="false" Inherits="velrolor.Mobile_File_connection" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:Form id="Form1" runat="server" Title="Връзка">
  <mobile:Label id="l_server" runat="server" Text="Сървър" />
  <mobile:TextBox id="t_server" runat="server" />
  <mobile:Label id="l_user" runat="server" Text="Потребител" />
  <mobile:TextBox id="t_sa" runat="server" />
  <mobile:Label id="l_password" runat="server" Text="Парола" />
  <mobile:TextBox id="t_password" runat="server" Password="True" />
  <mobile:Label id="l_database" runat="server" Text="База данни" />
  <mobile:TextBox id="t_database" runat="server" />
  <mobile:Command id="Command1" runat="server" Text="OK" />
</mobile:Form>
