''' <summary>
''' Controls are declared in the designer partial class; no page logic lives here.
''' </summary>
Public Class Form1
    Inherits System.Web.UI.Page

End Class
