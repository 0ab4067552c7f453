' Prepares a document filter page on every load: it sets the thread culture, points four data
' sources at one shared connection string, sizes the grid, copies the session date range into the
' date boxes, and builds the page title from them.
Imports System
Imports System.Transactions
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.HtmlControls.HtmlControl
Imports altaNo

Partial Class contir_filter_new
    Inherits System.Web.UI.Page


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The culture is set first so that the date text written into the dropdown and the title
        ' later in this method follows these number and date formats.
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("bg-BG")
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator = "."

        SqlDataSourcePapki.ConnectionString = altaNo.auto_sub.ConnectionString
        SqlDataSourceCompany.ConnectionString = altaNo.auto_sub.ConnectionString
        SqlDataSourceDocumenti.ConnectionString = altaNo.auto_sub.ConnectionString
        SqlDataSource1.ConnectionString = altaNo.auto_sub.ConnectionString
        GridViewDoc_filter.PageSize = altaNo.auto_sub.f_page_size

        ' The title below reads these boxes, so they must be filled first.
        Me.data1.Text() = Session("c_date1")
        Me.data2.Text() = Session("c_date2")
        ' Today is turned into text using the culture set above.
        DropDownListDay.Items(1).Value = Microsoft.VisualBasic.Today

        ' title
        Me.Title = altaNo.auto_sub.f_my_name + " : " + data1.Text + "-" + data2.Text
    End Sub


End Class
