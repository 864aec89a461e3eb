' Stands in for the sign-in (Windows authentication in production): the user comes from the cookie StandInUser,
' else from the appSettings key StandInUser; Session("FormsBasedAuthentication") from the key StandInFormsBasedAuthentication.
Imports System.Security.Principal
Imports System.Web

Public Class SignInModule
    Implements IHttpModule

    Public Sub Init(ByVal application As HttpApplication) Implements IHttpModule.Init
        AddHandler application.AuthenticateRequest, AddressOf Authenticate
        AddHandler application.PostAcquireRequestState, AddressOf SetSession
    End Sub

    Private Sub Authenticate(ByVal sender As Object, ByVal e As EventArgs)
        Dim context As HttpContext = CType(sender, HttpApplication).Context
        Dim cookie As HttpCookie = context.Request.Cookies("StandInUser")
        Dim name As String = If(cookie IsNot Nothing, HttpUtility.UrlDecode(cookie.Value), ConfigurationManager.AppSettings("StandInUser"))
        context.User = New GenericPrincipal(New GenericIdentity(name), New String() {})
    End Sub

    Private Sub SetSession(ByVal sender As Object, ByVal e As EventArgs)
        Dim context As HttpContext = CType(sender, HttpApplication).Context
        If context.Session IsNot Nothing Then
            context.Session("FormsBasedAuthentication") = CBool(ConfigurationManager.AppSettings("StandInFormsBasedAuthentication"))
        End If
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

End Class
