Namespace ASP
    ''' <summary>
    ''' The site's application class, which ~/global.asax names in bin/global.asax.compiled.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
