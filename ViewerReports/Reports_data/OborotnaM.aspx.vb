' On first load, points the report viewer at the configured report server and uses the whole query
' string as the report name under a fixed folder, unless the name has a ".." path segment.
Imports Microsoft.Reporting.WebForms

Public Class Reports_data_OborotnaM
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim report_name As String
        report_name = Request.QueryString.ToString
        Dim server_url As New Uri("http://" & altaNo.auto_sub.db_Reportserver)
        If Not Page.IsPostBack Then
            ReportViewer1.ServerReport.ReportServerUrl = server_url
            ' A rejected name leaves the report path unset.
            If IsInReportFolder(report_name) Then
                ReportViewer1.ServerReport.ReportPath = "/velroLorReports/" + report_name
            End If
        End If
    End Sub

    Private Shared Function IsInReportFolder(ByVal name As String) As Boolean
        If name Is Nothing Then Return True
        ' Checking the decoded form too also rejects an escaped segment such as "%2E%2E".
        For Each candidate As String In New String() {name, Uri.UnescapeDataString(name)}
            For Each segment As String In candidate.Split("/"c, "\"c)
                If segment.Trim() = ".." Then Return False
            Next
        Next
        Return True
    End Function
End Class
