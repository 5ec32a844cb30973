' Stand-in for the domain sign-in that the web server does in production (Mono has no Windows authentication):
' the user name of an HTTP Basic Authorization header becomes the signed-in user. No password is checked.

Public Class BasicSignInModule
    Implements IHttpModule

    Public Sub Init(application As HttpApplication) Implements IHttpModule.Init
        AddHandler application.AuthenticateRequest, AddressOf Authenticate
    End Sub

    Private Sub Authenticate(sender As Object, e As EventArgs)
        Dim context As HttpContext = CType(sender, HttpApplication).Context
        Dim header As String = context.Request.Headers("Authorization")
        If header IsNot Nothing AndAlso header.StartsWith("Basic ") Then
            Dim credentials As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6)))
            context.User = New GenericPrincipal(New GenericIdentity(credentials.Split(":"c)(0), "Basic"), New String() {})
        Else
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic")
            CType(sender, HttpApplication).CompleteRequest()
        End If
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

End Class
