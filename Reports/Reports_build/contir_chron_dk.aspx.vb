Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Class Reports_build_contir_chron_dk
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies the five report parameters from Session into the header labels on every request; a
    ''' missing key leaves its label empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        Me.data1.Text = Session("p1")
        Me.data2.Text = Session("p2")
        Me.dokument.Text = Session("p3")
        Me.kontragent.Text = Session("p4")
        Me.papka.Text = Session("p5")


    End Sub

    ''' <summary>
    ''' RowCreated runs for each data row on the first bind and when rows are rebuilt on postback,
    ''' so every nested SqlDataSource2 gets the connection string before it selects. A row without
    ''' that control makes sds Nothing and the assignment throw.
    ''' </summary>
    Protected Sub GridView1_RowCreated(sender As Object, e As GridViewRowEventArgs) Handles GridView1.RowCreated

        Dim sds As SqlDataSource
        Select Case e.Row.RowType
            Case DataControlRowType.DataRow
                sds = CType(e.Row.Cells(0).FindControl("SqlDataSource2"), SqlDataSource)
                sds.ConnectionString = altaNo.auto_sub.ConnectionString

        End Select
    End Sub
    Protected Sub GridView1_Load(sender As Object, e As EventArgs) Handles GridView1.Load

    End Sub
End Class
