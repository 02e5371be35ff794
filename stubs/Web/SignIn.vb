' Stand-in for the Windows domain sign-in, which Mono does not provide: asks for HTTP Basic
' credentials and sets the request's user to the name given (for example CORP\E001).
' The password is not checked.
Imports System.Security.Principal
Imports System.Text
Imports System.Web

Namespace DomainSignIn
    Public Class BasicSignInModule
        Implements IHttpModule

        Public Sub Init(app As HttpApplication) Implements IHttpModule.Init
            AddHandler app.AuthenticateRequest, AddressOf Authenticate
        End Sub

        Private Sub Authenticate(sender As Object, e As EventArgs)
            Dim context = CType(sender, HttpApplication).Context
            Dim header = context.Request.Headers("Authorization")
            If header IsNot Nothing AndAlso header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
                Dim pair = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()))
                Dim name = pair.Split(":"c)(0)
                If name <> "" Then
                    context.User = New GenericPrincipal(New GenericIdentity(name, "Basic"), New String() {})
                    Return
                End If
            End If
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""intranet""")
            context.Response.Write("Sign-in required")
            CType(sender, HttpApplication).CompleteRequest()
        End Sub

        Public Sub Dispose() Implements IHttpModule.Dispose
        End Sub
    End Class
End Namespace
