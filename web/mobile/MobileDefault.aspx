<%@ Page Language="C#" AutoEventWireup="false" Inherits="velrolor.Mobile_MobileDefault" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:Form id="Form1" runat="server" Title="Главно меню">
  <mobile:Label id="Label1" runat="server" Text="Главно меню" />
  <mobile:Label id="Label2" runat="server" Text="Фирма:" />
  <mobile:Label id="name" runat="server" />
  <mobile:Label id="tax_number" runat="server" />
  <mobile:Label id="sys_user" runat="server" />
  <mobile:Label id="start_date" runat="server" />
  <mobile:Label id="end_date" runat="server" />
  <mobile:Label id="tdate" runat="server" />
  <mobile:Link id="spisak" runat="server" Text="Документи" NavigateUrl="Mobile_documenti.aspx" />
  <mobile:Link id="Nomenklaturi" runat="server" Text="Номенклатури" NavigateUrl="Mobile_ls_nomen.aspx" />
  <mobile:Link id="spravki" runat="server" Text="Справки" NavigateUrl="Mobile_form1_dialog.aspx" />
  <mobile:Link id="Administrator" runat="server" Text="Администратор" NavigateUrl="../DesktopDefault.aspx" />
</mobile:Form>
