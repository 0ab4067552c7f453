''' <summary>
''' Filter of the reports that read Session p1..p7: sets the keys each report reads and opens it.
''' </summary>
Public Class spr_reports
    Inherits System.Web.UI.Page

    Protected WithEvents report As RadioButtonList
    Protected WithEvents data1 As TextBox
    Protected WithEvents data2 As TextBox
    Protected WithEvents account As TextBox
    Protected WithEvents sub_account As TextBox
    Protected WithEvents kontragent As TextBox
    Protected WithEvents dokument As TextBox
    Protected WithEvents papka As TextBox
    Protected WithEvents CheckBox_mat As CheckBox
    Protected WithEvents CheckBox_zero As CheckBox
    Protected WithEvents Button1 As Button

    ''' <summary>
    ''' The dates are prefilled from Session c_date1 and c_date2 only on the first load, so a
    ''' postback keeps what the user typed. The title is set on every request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            data1.Text = Session("c_date1")
            data2.Text = Session("c_date2")
        End If
        Title = altaNo.auto_sub.f_my_name
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Session("p1") = data1.Text
        Session("p2") = data2.Text
        ' Index 0, no selection (-1) and any unlisted index set only p1 and p2. Keys from p3 on
        ' keep whatever an earlier submit left in Session, and Case 1 leaves p6 and p7 as they
        ' were.
        Select Case report.SelectedIndex
            Case 1
                Session("p3") = account.Text
                Session("p4") = sub_account.Text
                Session("p5") = CheckBox_mat.Checked
            Case 2
                Session("p3") = account.Text
                Session("p4") = sub_account.Text
                Session("p5") = kontragent.Text
                Session("p6") = CheckBox_zero.Checked
                Session("p7") = CheckBox_mat.Checked
            Case 3, 4
                Session("p3") = dokument.Text
                Session("p4") = kontragent.Text
                Session("p5") = papka.Text
        End Select
        ' The chosen item's value is used as the address of the report page, which then reads the
        ' Session keys set above.
        Response.Redirect(report.SelectedValue)
    End Sub
End Class
