' Enables friendly extensionless URLs for the app's routes, with automatic redirects turned off.
Imports System.Web.Routing
Imports Microsoft.AspNet.FriendlyUrls
Public Module RouteConfig
    Public Sub RegisterRoutes(ByVal routes As RouteCollection)
        Dim settings = New FriendlyUrlSettings() With {
            .AutoRedirectMode = RedirectMode.Off
        }
        routes.EnableFriendlyUrls(settings)
    End Sub
End Module
