' Small stand-in for the System.Web.UI.MobileControls library, not the library: only what the mobile
' pages of this program use. Controls render plain HTML; a MobilePage holds one <form> that shows
' only its active Form; commands are submit buttons, list items postback links.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Data
Imports System.Web.UI.HtmlControls

Namespace System.Web.UI.MobileControls

    ''' <summary>
    ''' The library's MobilePage renders through device adapters that choose the markup per browser;
    ''' this one always writes one HTML5 document.
    ''' </summary>
    Public Class MobilePage
        Inherits Page

        Private _form As HtmlForm
        Private _active As Form
        Private _activated As Boolean

        ' Forms parsed from the markup go into one server form (built before view state is loaded).
        Protected Overrides Sub AddParsedSubObject(ByVal obj As Object)
            If TypeOf obj Is Form Then
                If _form Is Nothing Then
                    ' Here every Form sits inside one shared server form, whereas in the library
                    ' each mobile Form renders its own form element.
                    _form = New HtmlForm With {.ID = "mobileForm"}
                    Controls.Add(_form)
                End If
                _form.Controls.Add(DirectCast(obj, Form))
            Else
                MyBase.AddParsedSubObject(obj)
            End If
        End Sub

        Public Property ActiveForm As Form
            Get
                If _active IsNot Nothing Then Return _active
                Dim id As String = CStr(ViewState("activeForm"))
                If id IsNot Nothing AndAlso _form IsNot Nothing Then
                    Dim f As Form = TryCast(_form.FindControl(id), Form)
                    If f IsNot Nothing Then Return f
                End If
                If _form Is Nothing Then Return Nothing
                For Each c As Control In _form.Controls
                    If TypeOf c Is Form Then Return DirectCast(c, Form)
                Next
                Return Nothing
            End Get
            Set(ByVal value As Form)
                Dim old As Form = ActiveForm
                Dim shown As Boolean = _activated OrElse IsPostBack
                _active = value
                ViewState("activeForm") = value.ID
                If old Is value AndAlso shown Then Return
                _activated = True
                value.OnActivate()
            End Set
        End Property

        ' The first Form is activated on the first request when the page chose none.
        Protected Overrides Sub OnLoadComplete(ByVal e As EventArgs)
            If Not IsPostBack AndAlso Not _activated AndAlso ActiveForm IsNot Nothing Then ActiveForm = ActiveForm
            MyBase.OnLoadComplete(e)
        End Sub

        Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
            Dim title As String = If(ActiveForm Is Nothing, "", ActiveForm.Title)
            w.Write("<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""" & Response.ContentEncoding.WebName &
                    """ /><meta name=""viewport"" content=""width=device-width"" /><title>" &
                    HttpUtility.HtmlEncode(title) & "</title></head><body>" & vbLf)
            MyBase.Render(w)
            w.Write(vbLf & "</body></html>")
        End Sub
    End Class

    ''' <summary>One screen of a MobilePage; only the page's active Form renders.</summary>
    Public Class Form
        Inherits Control
        Implements IPostBackEventHandler

        ''' <summary>
        ''' The library's Form also has a Deactivate event, raised on the form being left; this one
        ''' declares only Activate and Paginated.
        ''' </summary>
        Public Event Activate As EventHandler
        Public Event Paginated As EventHandler

        Public Property Title As String = ""

        Public Property Paginate As Boolean

        Public Property CurrentPage As Integer
            Get
                Dim p As Integer = If(ViewState("CurrentPage") Is Nothing, 1, CInt(ViewState("CurrentPage")))
                Return Math.Max(1, Math.Min(p, PageCount))
            End Get
            Set(ByVal value As Integer)
                ViewState("CurrentPage") = value
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Dim n As Integer = 1
                If Paginate Then
                    For Each c As Control In Controls
                        Dim p As PagedControl = TryCast(c, PagedControl)
                        If p IsNot Nothing AndAlso p.Visible Then n = Math.Max(n, p.LastPage)
                    Next
                End If
                Return n
            End Get
        End Property

        Friend Sub OnActivate()
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Private Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            CurrentPage = CInt(eventArgument)
            RaiseEvent Paginated(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
            Dim page As MobilePage = TryCast(Me.Page, MobilePage)
            If page IsNot Nothing AndAlso page.ActiveForm IsNot Me Then Return
            w.Write("<div id=""" & ClientID & """>")
            If Title <> "" Then w.Write("<h3>" & HttpUtility.HtmlEncode(Title) & "</h3>")
            RenderChildren(w)
            If PageCount > 1 Then
                If CurrentPage > 1 Then w.Write(PostBackLink(Me, (CurrentPage - 1).ToString(), "&lt;&lt;") & " ")
                w.Write(CurrentPage & "/" & PageCount)
                If CurrentPage < PageCount Then w.Write(" " & PostBackLink(Me, (CurrentPage + 1).ToString(), "&gt;&gt;"))
                w.Write("<br />")
            End If
            w.Write("</div>")
        End Sub
    End Class

    Friend Module Html
        Friend Function PostBackLink(ByVal c As Control, ByVal argument As String, ByVal html As String) As String
            Return "<a href=""" & HttpUtility.HtmlAttributeEncode(c.Page.ClientScript.GetPostBackClientHyperlink(c, argument)) & """>" & html & "</a>"
        End Function
    End Module

    ''' <summary>Base of the controls: renders its content and a line break.</summary>
    Public MustInherit Class MobileControl
        Inherits Control

        Protected Function Prop(ByVal name As String) As String
            Return If(CStr(ViewState(name)), "")
        End Function

        Friend ReadOnly Property ParentForm As Form
            Get
                Dim c As Control = Parent
                While c IsNot Nothing AndAlso Not TypeOf c Is Form
                    c = c.Parent
                End While
                Return DirectCast(c, Form)
            End Get
        End Property

        Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
            RenderContent(w)
            w.Write("<br />" & vbLf)
        End Sub

        Protected MustOverride Sub RenderContent(ByVal w As HtmlTextWriter)

        Protected Shared Function Enc(ByVal s As String) As String
            Return HttpUtility.HtmlEncode(s)
        End Function
    End Class

    Public Class Label
        Inherits MobileControl

        Public Property Text As String
            Get
                Return Prop("Text")
            End Get
            Set(ByVal value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            w.Write("<span>" & Enc(Text) & "</span>")
        End Sub
    End Class

    ''' <summary>Longer text, which may hold markup such as &lt;br/&gt;.</summary>
    Public Class TextView
        Inherits Label

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            w.Write("<div>" & Text & "</div>")
        End Sub
    End Class

    Public Class TextBox
        Inherits Label
        Implements IPostBackDataHandler

        Public Property Password As Boolean

        Private Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim v As String = postCollection(UniqueID)
            If v Is Nothing OrElse v = Text Then Return False
            Text = v
            Return True
        End Function

        ''' <summary>
        ''' Empty here, so no TextChanged event exists or is raised, unlike the library's TextBox,
        ''' which raises TextChanged when the posted text differs.
        ''' </summary>
        Private Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            w.Write("<input type=""" & If(Password, "password", "text") & """ name=""" & UniqueID & """ id=""" & ClientID & """ value=""" &
                    If(Password, "", HttpUtility.HtmlAttributeEncode(Text)) & """" & " />")
        End Sub
    End Class

    ''' <summary>A submit button raising Click.</summary>
    Public Class Command
        Inherits Label
        Implements IPostBackEventHandler, IPostBackDataHandler

        ''' <summary>
        ''' Only Click exists here; the library's Command also carries CommandName and
        ''' CommandArgument and raises ItemCommand.
        ''' </summary>
        Public Event Click As EventHandler

        Private Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            If postCollection(UniqueID) IsNot Nothing Then Page.RegisterRequiresRaiseEvent(Me)
            Return False
        End Function

        Private Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Private Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            w.Write("<input type=""submit"" name=""" & UniqueID & """ value=""" & HttpUtility.HtmlAttributeEncode(Text) & """ />")
        End Sub
    End Class

    Public Class Link
        Inherits Label

        ''' <summary>
        ''' In the library a NavigateUrl of the form #FormId switches to that Form of the page; here
        ''' it is written out as a plain href.
        ''' </summary>
        Public Property NavigateUrl As String = ""

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            w.Write("<a href=""" & HttpUtility.HtmlAttributeEncode(ResolveUrl(NavigateUrl)) & """>" & Enc(If(Text = "", NavigateUrl, Text)) & "</a>")
        End Sub
    End Class

    ''' <summary>
    ''' The library's Image renders an img element from ImageUrl and AlternateText; this one has
    ''' neither property.
    ''' </summary>
    Public Class Image
        Inherits MobileControl

        ' No page gives an image its address, so it shows nothing.
        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
        End Sub
    End Class

    ''' <summary>Date picker over the Web Forms calendar.</summary>
    Public Class Calendar
        Inherits MobileControl
        Implements INamingContainer

        Private ReadOnly _cal As New WebControls.Calendar With {.ID = "c"}
        Public Event SelectionChanged As EventHandler

        Public Sub New()
            AddHandler _cal.SelectionChanged, Sub(s, e) RaiseEvent SelectionChanged(Me, e)
        End Sub

        Protected Overrides Sub CreateChildControls()
            Controls.Add(_cal)
        End Sub

        ''' <summary>
        ''' Read-only here, while the library's mobile Calendar also lets a page set SelectedDate.
        ''' </summary>
        Public ReadOnly Property SelectedDate As Date
            Get
                EnsureChildControls()
                Return _cal.SelectedDate
            End Get
        End Property

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            RenderChildren(w)
        End Sub
    End Class

    Public Class LoadItemsEventArgs
        Inherits EventArgs

        Public ReadOnly Property ItemIndex As Integer
        Public ReadOnly Property ItemCount As Integer

        Public Sub New(ByVal index As Integer, ByVal count As Integer)
            ItemIndex = index
            ItemCount = count
        End Sub
    End Class

    ''' <summary>A list shown page by page when its Form paginates (ItemsPerPage items a page).
    ''' With ItemCount set, LoadItems asks the page for the items of the page shown.</summary>
    Public MustInherit Class PagedControl
        Inherits MobileControl

        Public Event LoadItems As EventHandler(Of LoadItemsEventArgs)

        ''' <summary>
        ''' The library's default is 0, which leaves the page size to the device; here a paginated
        ''' list shows 10 items a page unless set.
        ''' </summary>
        Public Property ItemsPerPage As Integer = 10

        Public Property ItemCount As Integer

        Protected MustOverride ReadOnly Property BoundCount As Integer

        ''' <summary>Number of the last page of the list.</summary>
        Public ReadOnly Property LastPage As Integer
            Get
                Dim n As Integer = If(ItemCount > 0, ItemCount, BoundCount)
                Return Math.Max(1, (n + ItemsPerPage - 1) \ ItemsPerPage)
            End Get
        End Property

        Private ReadOnly Property Paged As Boolean
            Get
                Return ParentForm IsNot Nothing AndAlso ParentForm.Paginate
            End Get
        End Property

        ''' <summary>Index of the first item shown and how many are shown.</summary>
        Protected Function Window(ByRef first As Integer) As Integer
            first = 0
            If ItemCount > 0 OrElse Not Paged Then Return BoundCount
            first = (ParentForm.CurrentPage - 1) * ItemsPerPage
            Return Math.Max(0, Math.Min(ItemsPerPage, BoundCount - first))
        End Function

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            If ItemCount > 0 Then
                Dim first As Integer = If(Paged, (ParentForm.CurrentPage - 1) * ItemsPerPage, 0)
                RaiseEvent LoadItems(Me, New LoadItemsEventArgs(first, If(Paged, Math.Min(ItemsPerPage, ItemCount - first), ItemCount)))
            End If
            MyBase.OnPreRender(e)
        End Sub

        ''' <summary>Field names and rows (as text) of a data source: DataSet (first table), list source,
        ''' data reader rows, or objects with properties.</summary>
        Friend Shared Function ReadRows(ByVal source As Object, ByVal names As List(Of String)) As List(Of String())
            Dim rows As New List(Of String())
            If TypeOf source Is DataSet Then source = DirectCast(source, DataSet).Tables(0).DefaultView
            If TypeOf source Is IListSource Then source = DirectCast(source, IListSource).GetList()
            Dim items As IEnumerable = TryCast(source, IEnumerable)
            If items Is Nothing Then Return rows
            For Each item As Object In items
                Dim row As New List(Of String)
                Dim rec As IDataRecord = TryCast(item, IDataRecord)
                If rec IsNot Nothing Then
                    For i As Integer = 0 To rec.FieldCount - 1
                        If rows.Count = 0 Then names.Add(rec.GetName(i))
                        row.Add(Convert.ToString(rec.GetValue(i)))
                    Next
                Else
                    Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                    For Each p As PropertyDescriptor In props
                        If rows.Count = 0 Then names.Add(p.Name)
                        row.Add(Convert.ToString(p.GetValue(item)))
                    Next
                    If props.Count = 0 Then
                        If rows.Count = 0 Then names.Add("Item")
                        row.Add(Convert.ToString(item))
                    End If
                End If
                rows.Add(row.ToArray())
            Next
            Return rows
        End Function

        Friend Shared Function FieldIndex(ByVal names As List(Of String), ByVal name As String) As Integer
            Return names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ' Saved state: field count, field names, then the values row by row.
        Friend Shared Function Pack(ByVal names As List(Of String), ByVal rows As IEnumerable(Of String())) As ArrayList
            Dim a As New ArrayList From {names.Count}
            a.AddRange(names)
            For Each r As String() In rows
                a.AddRange(r)
            Next
            Return a
        End Function

        Friend Shared Function Unpack(ByVal a As ArrayList, ByVal names As List(Of String)) As List(Of String())
            Dim n As Integer = CInt(a(0))
            Dim rows As New List(Of String())
            For i As Integer = 1 To n
                names.Add(CStr(a(i)))
            Next
            If n = 0 Then Return rows
            For i As Integer = n + 1 To a.Count - 1 Step n
                Dim r(n - 1) As String
                a.CopyTo(i, r, 0, n)
                rows.Add(r)
            Next
            Return rows
        End Function

        Protected Function Restore(ByVal savedState As Object, ByVal names As List(Of String)) As List(Of String())
            Dim p As Pair = DirectCast(savedState, Pair)
            MyBase.LoadViewState(p.First)
            Return If(p.Second Is Nothing, New List(Of String()), Unpack(DirectCast(p.Second, ArrayList), names))
        End Function
    End Class

    ''' <summary>A list of texts bound to a data source.</summary>
    Public Class List
        Inherits PagedControl

        Public Property DataSource As Object
        Public Property DataTextField As String = ""
        ''' <summary>
        ''' Items are plain strings here; the library's List holds MobileListItem objects with Text
        ''' and Value and also has DataValueField.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of String)

        Protected Overrides ReadOnly Property BoundCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Protected Overrides Sub OnDataBinding(ByVal e As EventArgs)
            MyBase.OnDataBinding(e)
            Dim names As New List(Of String)
            Dim rows As List(Of String()) = ReadRows(DataSource, names)
            Dim t As Integer = Math.Max(0, FieldIndex(names, DataTextField))
            Items.Clear()
            Items.AddRange(rows.Select(Function(r) r(t)))
        End Sub

        Protected Overrides Function SaveViewState() As Object
            Return New Pair(MyBase.SaveViewState(), Pack(New List(Of String) From {"Text"}, Items.Select(Function(i) New String() {i})))
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Items.Clear()
            Items.AddRange(Restore(savedState, New List(Of String)).Select(Function(r) r(0)))
        End Sub

        Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
            RenderContent(w)
        End Sub

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            Dim first As Integer
            Dim n As Integer = Window(first)
            For i As Integer = first To first + n - 1
                w.Write(Enc(Items(i)) & "<br />" & vbLf)
            Next
        End Sub
    End Class

    Public Enum ObjectListViewMode
        List
        Commands
        Details
    End Enum

    ''' <summary>A command offered for each item of an ObjectList (&lt;Command Name=".." Text=".." /&gt;).</summary>
    Public Class ObjectListCommand
        Public Property Name As String = ""
        Public Property Text As String = ""
    End Class

    ''' <summary>Lets an ObjectList hold &lt;Command&gt; tags.</summary>
    Public Class ObjectListControlBuilder
        Inherits ControlBuilder

        Public Overrides Function GetChildControlType(ByVal tagName As String, ByVal attribs As IDictionary) As Type
            Return If(String.Equals(tagName, "Command", StringComparison.OrdinalIgnoreCase), GetType(ObjectListCommand), Nothing)
        End Function

        Public Overrides Function AllowWhitespaceLiterals() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>One row of an ObjectList; its fields are read by name (any case).</summary>
    Public Class ObjectListItem
        Private ReadOnly _names As List(Of String)
        Private ReadOnly _values As String()
        Public ReadOnly Property Index As Integer

        Friend Sub New(ByVal names As List(Of String), ByVal values As String(), ByVal index As Integer)
            _names = names
            _values = values
            Me.Index = index
        End Sub

        Friend ReadOnly Property Values As String()
            Get
                Return _values
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal fieldName As String) As String
            Get
                Dim i As Integer = PagedControl.FieldIndex(_names, fieldName)
                Return If(i < 0, Nothing, _values(i))
            End Get
        End Property
    End Class

    Public Class ObjectListCommandEventArgs
        Inherits WebControls.CommandEventArgs

        Public ReadOnly Property ListItem As ObjectListItem

        Public Sub New(ByVal item As ObjectListItem, ByVal commandName As String)
            MyBase.New(commandName, Nothing)
            ListItem = item
        End Sub
    End Class

    Public Class ObjectListSelectEventArgs
        Inherits EventArgs

        Public ReadOnly Property ListItem As ObjectListItem

        Public Sub New(ByVal item As ObjectListItem)
            ListItem = item
        End Sub
    End Class

    ''' <summary>Data-bound list of items with fields and per-item commands. List view: item labels as
    ''' links (DefaultCommand raised at once, otherwise the item's details open); Details view: fields,
    ''' commands and Back; Commands view: commands and Back.</summary>
    <ControlBuilder(GetType(ObjectListControlBuilder))>
    Public Class ObjectList
        Inherits PagedControl
        Implements IPostBackEventHandler

        Private ReadOnly _names As New List(Of String)
        Public Property DataSource As Object
        ''' <summary>
        ''' Fields come only from the data source here; the library's ObjectList also offers Fields,
        ''' AutoGenerateFields and TableFields.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of ObjectListItem)
        Public ReadOnly Property Commands As New List(Of ObjectListCommand)
        Public Event ItemCommand As EventHandler(Of ObjectListCommandEventArgs)
        Public Event ItemSelect As EventHandler(Of ObjectListSelectEventArgs)

        Public Property LabelField As String
            Get
                Return Prop("LabelField")
            End Get
            Set(ByVal value As String)
                ViewState("LabelField") = value
            End Set
        End Property

        Public Property DefaultCommand As String = ""

        ''' <summary>Text of the link to an item's details next to its label when DefaultCommand is
        ''' set; a blank text shows no link.</summary>
        Public Property MoreText As String
            Get
                Return If(CStr(ViewState("MoreText")), "More")
            End Get
            Set(ByVal value As String)
                ViewState("MoreText") = value
            End Set
        End Property

        Public Property BackCommandText As String = "Back"

        Public Property SelectedIndex As Integer
            Get
                Return If(ViewState("SelectedIndex") Is Nothing, -1, CInt(ViewState("SelectedIndex")))
            End Get
            Set(ByVal value As Integer)
                ViewState("SelectedIndex") = value
            End Set
        End Property

        Public Property ViewMode As ObjectListViewMode
            Get
                Return If(ViewState("ViewMode") Is Nothing, ObjectListViewMode.List, CType(ViewState("ViewMode"), ObjectListViewMode))
            End Get
            Set(ByVal value As ObjectListViewMode)
                ViewState("ViewMode") = value
            End Set
        End Property

        Protected Overrides ReadOnly Property BoundCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Protected Overrides Sub AddParsedSubObject(ByVal obj As Object)
            If TypeOf obj Is ObjectListCommand Then Commands.Add(DirectCast(obj, ObjectListCommand))
        End Sub

        Protected Overrides Sub OnDataBinding(ByVal e As EventArgs)
            MyBase.OnDataBinding(e)
            _names.Clear()
            Items.Clear()
            For Each r As String() In ReadRows(DataSource, _names)
                Items.Add(New ObjectListItem(_names, r, Items.Count))
            Next
        End Sub

        Protected Overrides Function SaveViewState() As Object
            Return New Pair(MyBase.SaveViewState(), Pack(_names, Items.Select(Function(i) i.Values)))
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            _names.Clear()
            Items.Clear()
            For Each r As String() In Restore(savedState, _names)
                Items.Add(New ObjectListItem(_names, r, Items.Count))
            Next
        End Sub

        Private Function LabelOf(ByVal item As ObjectListItem) As String
            Return If(item(LabelField), If(_names.Count > 0, item.Values(0), ""))
        End Function

        ' Arguments: "s3" item 3 clicked, "m3" details of item 3, "c3:Name" command on item 3, "b" back.
        Private Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument = "b" Then
                ViewMode = ObjectListViewMode.List
                Return
            End If
            Dim colon As Integer = eventArgument.IndexOf(":"c)
            Dim index As Integer = CInt(eventArgument.Substring(1, If(colon < 0, eventArgument.Length, colon) - 1))
            If index >= Items.Count Then Return
            SelectedIndex = index
            Dim item As ObjectListItem = Items(index)
            If eventArgument(0) = "c"c Then
                RaiseEvent ItemCommand(Me, New ObjectListCommandEventArgs(item, eventArgument.Substring(colon + 1)))
            ElseIf eventArgument(0) = "s"c AndAlso DefaultCommand <> "" Then
                RaiseEvent ItemCommand(Me, New ObjectListCommandEventArgs(item, DefaultCommand))
            Else
                ViewMode = ObjectListViewMode.Details
                RaiseEvent ItemSelect(Me, New ObjectListSelectEventArgs(item))
            End If
        End Sub

        Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
            RenderContent(w)
        End Sub

        Protected Overrides Sub RenderContent(ByVal w As HtmlTextWriter)
            Dim sel As Integer = SelectedIndex
            If ViewMode <> ObjectListViewMode.List AndAlso sel >= 0 AndAlso sel < Items.Count Then
                Dim item As ObjectListItem = Items(sel)
                w.Write("<b>" & Enc(LabelOf(item)) & "</b><br />" & vbLf)
                If ViewMode = ObjectListViewMode.Details Then
                    w.Write("<table>")
                    For i As Integer = 0 To _names.Count - 1
                        w.Write("<tr><td>" & Enc(_names(i)) & "</td><td>" & Enc(item.Values(i)) & "</td></tr>")
                    Next
                    w.Write("</table>" & vbLf)
                End If
                For Each c As ObjectListCommand In Commands
                    w.Write(PostBackLink(Me, "c" & sel & ":" & c.Name, Enc(c.Text)) & "<br />" & vbLf)
                Next
                w.Write(PostBackLink(Me, "b", Enc(BackCommandText)) & "<br />" & vbLf)
                Return
            End If
            Dim first As Integer
            Dim n As Integer = Window(first)
            For i As Integer = first To first + n - 1
                w.Write(PostBackLink(Me, "s" & i, Enc(LabelOf(Items(i)))))
                If DefaultCommand <> "" AndAlso MoreText.Trim() <> "" Then w.Write(" " & PostBackLink(Me, "m" & i, Enc(MoreText)))
                w.Write("<br />" & vbLf)
            Next
        End Sub
    End Class

End Namespace
