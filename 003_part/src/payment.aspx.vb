''' <summary>
''' Grid, form and data source are declared in the designer partial class.
''' </summary>
Public Class payment
    Inherits System.Web.UI.Page


End Class
