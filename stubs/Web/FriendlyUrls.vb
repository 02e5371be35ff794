' Stand-in for Microsoft.AspNet.FriendlyUrls, which is not served here: only the members that
' RouteConfig calls. EnableFriendlyUrls serves /Name from ~/Name.aspx; .aspx URLs are served as they are.
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Routing
Imports System.Web.UI

Namespace Microsoft.AspNet.FriendlyUrls
    Public Enum RedirectMode
        Off = 0
        Permanent = 301
    End Enum

    Public Class FriendlyUrlSettings
        Public Property AutoRedirectMode As RedirectMode
    End Class

    Public Module FriendlyUrlExtensions
        <System.Runtime.CompilerServices.Extension>
        Public Sub EnableFriendlyUrls(routes As RouteCollection, settings As FriendlyUrlSettings)
            routes.Add("FriendlyUrls", New Route("{name}", New FriendlyUrlRouteHandler()) With {
                .Constraints = New RouteValueDictionary From {{"name", "[^./]+"}}})
        End Sub
    End Module

    Friend Class FriendlyUrlRouteHandler
        Implements IRouteHandler

        Public Function GetHttpHandler(requestContext As RequestContext) As IHttpHandler Implements IRouteHandler.GetHttpHandler
            Dim path = "~/" & CStr(requestContext.RouteData.Values("name")) & ".aspx"
            If Not System.IO.File.Exists(requestContext.HttpContext.Server.MapPath(path)) Then
                Throw New HttpException(404, "Not found")
            End If
            Return CType(BuildManager.CreateInstanceFromVirtualPath(path, GetType(Page)), IHttpHandler)
        End Function
    End Class
End Namespace
