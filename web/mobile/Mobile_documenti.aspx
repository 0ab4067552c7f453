<%@ Page Language="C#" AutoEventWireup="false" Inherits="velrolor.Mobile_Mobile_documenti" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:Form id="Spisak" runat="server" Title="Документи" Paginate="True" OnPaginated="Spisak_Paginated">
  <mobile:ObjectList id="ObjectList_Spisak" runat="server" BackCommandText="Назад" LabelField="doc_nom" OnItemCommand="ObjectList_Spisak_Click" OnItemSelect="ShowTaskDetail">
    <Command Name="Edit" Text="Редакция" />
    <Command Name="Debit" Text="Дебит" />
    <Command Name="Kredit" Text="Кредит" />
    <Command Name="Cont_menu" Text="Връзка с плащане" />
    <Command Name="Auto_menu" Text="Автоматично контиране" />
    <Command Name="Delete" Text="Изтриване" />
    <Command Name="Add" Text="Нов документ" />
    <Command Name="ApplyFilter" Text="Прилагане на филтъра" />
    <Command Name="RemFilter" Text="Без филтър" />
    <Command Name="FirstPage" Text="Първа страница" />
    <Command Name="LastPage" Text="Последна страница" />
    <Command Name="Main" Text="Главно меню" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Dokument_edit" runat="server" Title="Документ">
  <mobile:ObjectList id="Objectlist_Dokument_edit" runat="server" BackCommandText="Назад" DefaultCommand="Edit" MoreText="Още" OnItemCommand="Objectlist_Dokument_edit_Click">
    <Command Name="Edit" Text="Редакция" />
    <Command Name="Filter" Text="Филтър по полето" />
    <Command Name="Back" Text="Към списъка" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Field_edit" runat="server" Title="Записи">
  <mobile:ObjectList id="Objectlist_Field_edit" runat="server" BackCommandText="Назад" DefaultCommand="Edit" MoreText="Още" OnItemCommand="Objectlist_Field_edit_Click">
    <Command Name="Edit" Text="Редакция" />
    <Command Name="Add" Text="Нов запис" />
    <Command Name="Delete" Text="Изтриване" />
    <Command Name="Debit" Text="Дебит" />
    <Command Name="Kredit" Text="Кредит" />
    <Command Name="Back" Text="Към списъка" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Field_add" runat="server" Title="Нов запис">
  <mobile:Label id="Label_account" runat="server" Text="Сметка" />
  <mobile:TextBox id="TextBox_account" runat="server" />
  <mobile:Label id="Label_sub_account" runat="server" Text="Подсметка" />
  <mobile:TextBox id="TextBox_sub_account" runat="server" />
  <mobile:Command id="Command_field_add" runat="server" Text="Добавяне" />
</mobile:Form>
<mobile:Form id="Field_edit_item" runat="server" Title="Стойност">
  <mobile:TextBox id="Editable" runat="server" />
  <mobile:TextBox id="NomId" runat="server" Visible="False" />
  <mobile:TextBox id="keyID" runat="server" Visible="False" />
  <mobile:Command id="Command_save" runat="server" Text="Запис" />
  <mobile:Command id="Command_filter" runat="server" Text="Филтър" />
  <mobile:Command id="Command_select_from_nomen" runat="server" Text="Избор от номенклатура" />
</mobile:Form>
<mobile:Form id="Photo" runat="server" Title="Снимка">
  <mobile:Image id="ImagePhoto" runat="server" />
</mobile:Form>
<mobile:Form id="Form_error" runat="server" Title="Грешка">
  <mobile:TextView id="TextView_error" runat="server" />
</mobile:Form>
<mobile:Form id="Select_nomen" runat="server" Title="Избор">
  <mobile:ObjectList id="ObjectList_Nomen" runat="server" DefaultCommand="Select" MoreText=" " OnItemCommand="ObjectList_Select_Nomen_Click">
    <Command Name="Select" Text="Избор" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Select_date" runat="server" Title="Дата">
  <mobile:Calendar id="Cal_date" runat="server" OnSelectionChanged="Calendar_add__SelectionChanged" />
</mobile:Form>
<mobile:Form id="Spisak_add" runat="server" Title="Нов документ">
  <mobile:TextBox id="TextBox_doc_id" runat="server" />
  <mobile:Command id="Command_doc_id" runat="server" Text="Вид документ" />
  <mobile:Command id="Command_save_doc" runat="server" Text="Запис" />
</mobile:Form>
<mobile:Form id="Form_conn" runat="server" Title="Плащане">
  <mobile:ObjectList id="conn_doc_ObjectList" runat="server" BackCommandText="Назад" LabelField="c_name" DefaultCommand="Select" MoreText="Още" OnItemCommand="conn_doc_object_Click">
    <Command Name="Select" Text="Избор" />
    <Command Name="Back" Text="Към списъка" />
  </mobile:ObjectList>
</mobile:Form>
<mobile:Form id="Form_error_inform" runat="server" Title="Съобщение">
  <mobile:TextView id="TextView_inform" runat="server" />
  <mobile:Command id="Command_continue" runat="server" Text="Продължение" />
  <mobile:Command id="Command_cancel" runat="server" Text="Отказ" />
</mobile:Form>
<mobile:Form id="PAM" runat="server">
  <mobile:ObjectList id="ObjectList_PAM" runat="server" />
  <mobile:Label id="Label2" runat="server" />
</mobile:Form>
