Namespace ASP
    ''' <summary>
    ''' The site's application class, which the pages' designer files name as ApplicationInstance.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
