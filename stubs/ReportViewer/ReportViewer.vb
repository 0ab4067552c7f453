' Stand-in for the ReportViewer web control of Microsoft.Reporting.WebForms (Reporting Services).
' A local report shows the rows of its data source control as an HTML table; a server report shows
' the report server's page in an iframe. Report layouts are not rendered.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Markup fills LocalReport.DataSources and ServerReport through inner properties, and
''' RenderContents chooses its output from ProcessingMode. A local data source is found by ID in the
''' naming container and drawn as a bordered table. Its columns come from ITypedList, or else from
''' the first row's properties. Data reaches a local report only through DataSourceId, since this
''' ReportDataSource has no Value property, unlike the Microsoft.Reporting.WebForms one.
''' </summary>
Public Enum ProcessingMode
    Local
    Remote
End Enum

Public Class ReportDataSource
    Public Property Name As String
    Public Property DataSourceId As String
End Class

Public Class LocalReport
    Private ReadOnly _dataSources As New Collection(Of ReportDataSource)
    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property DataSources As Collection(Of ReportDataSource)
        Get
            Return _dataSources
        End Get
    End Property
End Class

Public Class ServerReport
    Public Property ReportServerUrl As Uri
    Public Property ReportPath As String
End Class

<ParseChildren(True), PersistChildren(False)>
Public Class ReportViewer
    Inherits WebControl

    Private ReadOnly _localReport As New LocalReport
    Private ReadOnly _serverReport As New ServerReport
    Public Property ProcessingMode As ProcessingMode = ProcessingMode.Local

    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property LocalReport As LocalReport
        Get
            Return _localReport
        End Get
    End Property

    <PersistenceMode(PersistenceMode.InnerProperty)>
    Public ReadOnly Property ServerReport As ServerReport
        Get
            Return _serverReport
        End Get
    End Property

    Protected Overrides ReadOnly Property TagKey As HtmlTextWriterTag
        Get
            Return HtmlTextWriterTag.Div
        End Get
    End Property

    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        If ProcessingMode = ProcessingMode.Remote Then
            If ServerReport.ReportServerUrl Is Nothing OrElse String.IsNullOrEmpty(ServerReport.ReportPath) Then Return
            Dim url As String = ServerReport.ReportServerUrl.ToString().TrimEnd("/"c) & "/Pages/ReportViewer.aspx?" & ServerReport.ReportPath & "&rs:Command=Render"
            writer.AddAttribute(HtmlTextWriterAttribute.Src, url)
            writer.AddAttribute(HtmlTextWriterAttribute.Width, "100%")
            writer.AddAttribute(HtmlTextWriterAttribute.Height, "600")
            writer.RenderBeginTag(HtmlTextWriterTag.Iframe)
            writer.RenderEndTag()
            Return
        End If
        For Each ds As ReportDataSource In LocalReport.DataSources
            Dim source As IDataSource = TryCast(NamingContainer.FindControl(ds.DataSourceId), IDataSource)
            If source Is Nothing Then Throw New InvalidOperationException("ReportDataSource '" & ds.Name & "': no data source control with ID '" & ds.DataSourceId & "'")
            Dim rows As IEnumerable = Nothing
            source.GetView("").Select(DataSourceSelectArguments.Empty, Sub(data) rows = data)
            RenderTable(writer, ds.Name, rows)
        Next
    End Sub

    Private Shared Sub RenderTable(ByVal writer As HtmlTextWriter, ByVal caption As String, ByVal rows As IEnumerable)
        Dim list As New List(Of Object)
        If rows IsNot Nothing Then
            For Each row As Object In rows
                list.Add(row)
            Next
        End If
        Dim fields As PropertyDescriptorCollection = Nothing
        If TypeOf rows Is ITypedList Then
            fields = DirectCast(rows, ITypedList).GetItemProperties(Nothing)
        ElseIf list.Count > 0 Then
            fields = TypeDescriptor.GetProperties(list(0))
        Else
            fields = PropertyDescriptorCollection.Empty
        End If
        writer.AddAttribute(HtmlTextWriterAttribute.Border, "1")
        writer.RenderBeginTag(HtmlTextWriterTag.Table)
        writer.RenderBeginTag(HtmlTextWriterTag.Caption)
        writer.WriteEncodedText(If(caption, ""))
        writer.RenderEndTag()
        writer.RenderBeginTag(HtmlTextWriterTag.Tr)
        For Each field As PropertyDescriptor In fields
            writer.RenderBeginTag(HtmlTextWriterTag.Th)
            writer.WriteEncodedText(field.Name)
            writer.RenderEndTag()
        Next
        writer.RenderEndTag()
        For Each row As Object In list
            writer.RenderBeginTag(HtmlTextWriterTag.Tr)
            For Each field As PropertyDescriptor In fields
                writer.RenderBeginTag(HtmlTextWriterTag.Td)
                writer.WriteEncodedText(Convert.ToString(field.GetValue(row)))
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        Next
        writer.RenderEndTag()
    End Sub
End Class
