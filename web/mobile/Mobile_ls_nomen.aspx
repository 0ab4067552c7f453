<%@ Page Language="C#" AutoEventWireup="false" Inherits="velrolor.Mobile_ls_nomen" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:Form id="ls_nomen" runat="server" Title="Номенклатури">
  <mobile:Label id="Label1" runat="server" Text="Номенклатури" />
  <mobile:Command id="Command_otdel" runat="server" Text="Отдели" />
  <mobile:Command id="Command_zveno" runat="server" Text="Звена" />
  <mobile:Command id="Command_spec" runat="server" Text="Специалности" />
  <mobile:Command id="Command_tresh" runat="server" Text="Прагове" />
  <mobile:Command id="Command_dlaz" runat="server" Text="Длъжности" />
  <mobile:Label id="Label2" runat="server" Text="Заплати" />
  <mobile:Command id="Command_plus" runat="server" Text="Начисления" />
  <mobile:Command id="Command_main" runat="server" Text="Главно меню" />
  <mobile:Command id="Command_zvena" runat="server" Text="Звена" Visible="False" />
</mobile:Form>
<mobile:Form id="Field_edit" runat="server" Title="Номенклатура">
  <mobile:ObjectList id="Objectlist_Field_edit" runat="server" BackCommandText="Назад" DefaultCommand="Edit" MoreText="Още" OnItemCommand="Objectlist_Field_edit_Click">
    <Command Name="Edit" Text="Редакция" />
    <Command Name="Back" Text="Номенклатури" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Field_edit_item" runat="server" Title="Редакция">
  <mobile:TextBox id="Editable" runat="server" />
  <mobile:Command id="Command_save" runat="server" Text="Запис" />
</mobile:Form>
