' The application class that the designer's ApplicationInstance names. The site has no Global.asax.
Namespace ASP
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
