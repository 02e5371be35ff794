' Stand-in for Microsoft.AspNet.FriendlyUrls, which is not served here: only the members that
' RouteConfig calls. EnableFriendlyUrls serves /Name from ~/Name.aspx; .aspx URLs are served as they are.
Imports System.Linq
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Routing
Imports System.Web.UI

Namespace Microsoft.AspNet.FriendlyUrls
    Public Enum RedirectMode
        Off = 0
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
            ' Names are matched without regard to case, as IIS does on Windows.
            Dim name = CStr(requestContext.RouteData.Values("name")) & ".aspx"
            Dim file = System.IO.Directory.GetFiles(HttpRuntime.AppDomainAppPath, "*.aspx").FirstOrDefault(
                Function(f) String.Equals(System.IO.Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase))
            If file Is Nothing Then Throw New HttpException(404, "Not found")
            Return CType(BuildManager.CreateInstanceFromVirtualPath("~/" & System.IO.Path.GetFileName(file), GetType(Page)), IHttpHandler)
        End Function
    End Class
End Namespace
