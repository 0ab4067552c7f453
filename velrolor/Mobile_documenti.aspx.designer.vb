Partial Public Class Mobile_Mobile_documenti

    '''<summary>
    '''Control ObjectList_Spisak.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ObjectList_Spisak As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Spisak.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Spisak As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control Objectlist_Dokument_edit.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Objectlist_Dokument_edit As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Dokument_edit.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Dokument_edit As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control Objectlist_Field_edit.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Objectlist_Field_edit As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Field_edit.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Field_edit As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control Label_account.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label_account As Global.System.Web.UI.MobileControls.Label

    '''<summary>
    '''Control TextBox_account.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextBox_account As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control Label_sub_account.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label_sub_account As Global.System.Web.UI.MobileControls.Label

    '''<summary>
    '''Control TextBox_sub_account.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextBox_sub_account As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control Command_field_add.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_field_add As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Field_add.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Field_add As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control Editable.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Editable As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control NomId.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents NomId As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control keyID.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents keyID As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control Command_save.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_save As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Command_filter.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_filter As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Command_select_from_nomen.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_select_from_nomen As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Field_edit_item.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Field_edit_item As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control ImagePhoto.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ImagePhoto As Global.System.Web.UI.MobileControls.Image

    '''<summary>
    '''Control Photo.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Photo As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control TextView_error.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextView_error As Global.System.Web.UI.MobileControls.TextView

    '''<summary>
    '''Control Form_error.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Form_error As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control ObjectList_Nomen.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ObjectList_Nomen As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Select_nomen.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Select_nomen As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control Cal_date.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Cal_date As Global.System.Web.UI.MobileControls.Calendar

    '''<summary>
    '''Control Select_date.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Select_date As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control TextBox_doc_id.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextBox_doc_id As Global.System.Web.UI.MobileControls.TextBox

    '''<summary>
    '''Control Command_doc_id.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_doc_id As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Command_save_doc.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_save_doc As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Spisak_add.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Spisak_add As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control conn_doc_ObjectList.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents conn_doc_ObjectList As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Form_conn.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Form_conn As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control TextView_inform.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextView_inform As Global.System.Web.UI.MobileControls.TextView

    '''<summary>
    '''Control Command_continue.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_continue As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Command_cancel.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Command_cancel As Global.System.Web.UI.MobileControls.Command

    '''<summary>
    '''Control Form_error_inform.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Form_error_inform As Global.System.Web.UI.MobileControls.Form


    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    '''<summary>
    '''Control PAM.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PAM As Global.System.Web.UI.MobileControls.Form

    '''<summary>
    '''Control ObjectList_PAM.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ObjectList_PAM As Global.System.Web.UI.MobileControls.ObjectList

    '''<summary>
    '''Control Label2.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.MobileControls.Label
End Class
