<%@ Page Language="C#" AutoEventWireup="false" Inherits="velrolor.Mobile_form1_dialog" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:Form id="Form_choice" runat="server" Title="Справки">
  <mobile:Label id="Label2" runat="server" Text="Справки" />
  <mobile:Command id="Command_cint" runat="server" Text="Синтетична оборотна ведомост" />
  <mobile:Command id="Command_anal" runat="server" Text="Аналитична оборотна ведомост" />
  <mobile:Command id="Command_anal40" runat="server" Text="Аналитична ведомост по НДР" />
  <mobile:Command id="Command3" runat="server" Text="Главно меню" />
  <mobile:Command id="Command2" runat="server" Text="Помощ" />
</mobile:Form>
<mobile:Form id="Form1_dialog" runat="server" Title="Филтър">
  <mobile:Label id="Label_spr" runat="server" Text="Филтър" />
  <mobile:ObjectList id="ObjectList_spr_dialog" runat="server" BackCommandText="Назад" OnItemCommand="ObjectList_spr_dialog_Click">
    <Command Name="Filter" Text="Промяна" />
    <Command Name="Main" Text="Обновяване" />
    <Command Name="Spravki" Text="Справки" />
  </mobile:ObjectList>
  <mobile:Command id="Command1" runat="server" Text="Печат" />
</mobile:Form>
<mobile:Form id="Field_edit_item" runat="server" Title="Стойност">
  <mobile:TextBox id="Editable" runat="server" />
  <mobile:TextBox id="NomId" runat="server" Visible="False" />
  <mobile:Command id="Command_filter" runat="server" Text="Приложи" />
  <mobile:Command id="Command_select_from_nomen" runat="server" Text="Избор от номенклатура" />
  <mobile:Calendar id="Cal" runat="server" OnSelectionChanged="Calendar_SelectionChanged" />
  <mobile:Command id="Command_select_from_nomen_cancel" runat="server" Text="Отказ" />
  <mobile:Command id="Command_save" runat="server" Text="Запис" Visible="False" />
  <mobile:List id="List2" runat="server" Visible="False" />
  <mobile:Command id="Command_select_from_calendar" runat="server" Text="Календар" Visible="False" />
</mobile:Form>
<mobile:Form id="Select_nomen" runat="server" Title="Избор">
  <mobile:ObjectList id="ObjectList_nomen" runat="server" DefaultCommand="Select" MoreText=" " OnItemCommand="ObjectList_Select_Nomen_Click">
    <Command Name="Select" Text="Избор" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="spravka" runat="server" Title="Справка">
  <mobile:Label id="Label1" runat="server" />
  <mobile:List id="List_oborotna_c" runat="server" />
</mobile:Form>
<mobile:Form id="Form_error" runat="server" Title="Съобщение">
  <mobile:TextView id="TextView_error" runat="server" />
</mobile:Form>
