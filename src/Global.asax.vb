Imports System.Web.SessionState

Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs when an application is started
        RouteConfig.RegisterRoutes(System.Web.Routing.RouteTable.Routes)
        BundleConfig.RegisterBundles(System.Web.Optimization.BundleTable.Bundles)
    End Sub

End Class
