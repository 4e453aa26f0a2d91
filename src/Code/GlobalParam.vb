Namespace ASP
    ''' <summary>
    ''' The application class that Global.asax inherits and the page's ApplicationInstance property casts to.
    ''' </summary>
    Public Class GlobalParam
        Inherits HttpApplication
    End Class
End Namespace
