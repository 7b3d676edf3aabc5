Namespace ASP
    ' The application class that the ASP.NET compiler makes from Global.asax; the site's Global.asax has no code.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
