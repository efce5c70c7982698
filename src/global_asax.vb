Namespace ASP
    ''' <summary>
    ''' The application class that the page's designer names. The code-behind is compiled ahead into
    ''' bin/, so this class stands here instead of in a Global.asax file.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
