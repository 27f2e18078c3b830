Namespace ASP

    ' The application class that the precompiled page's ApplicationInstance property names.
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
