Namespace ASP
    ''' <summary>The application class that the pages' ApplicationInstance property is typed as.</summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
