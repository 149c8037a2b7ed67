Imports System.Web.Routing
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI

''' <summary>
''' Every handler is empty, so application, session and request events add no behavior here.
''' </summary>
Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce cuando la aplicación se inicia
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce cuando la sesión se inicia

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce al iniciarse cada solicitud

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce en un intento de uso de la seguridad

    End Sub

    ''' <summary>
    ''' Nothing is logged or handled here, so unhandled errors fall to ASP.NET's default error
    ''' handling.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce al iniciarse cuando se produce un error

    End Sub


    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce cuando la sesión finaliza

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Se produce cuando la aplicación finaliza

    End Sub

End Class
