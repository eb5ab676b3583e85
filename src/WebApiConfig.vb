' Configures Web API routing, mapping attribute routes before a conventional route, and stops the
' XML formatter from matching any media type.
Imports System.Web.Http
Imports Microsoft.VisualBasic

Public Module WebApiConfig
    Public Sub Register(ByVal config As HttpConfiguration)
        ' Web API configuration and services
        ' Configure Web API routes
        config.Formatters.XmlFormatter.SupportedMediaTypes.Clear()
        config.MapHttpAttributeRoutes()

        ' Because timespan, sort and token are optional, api/{controller}/{action} alone also
        ' matches.
        config.Routes.MapHttpRoute(
           name:="DefaultApi",
           routeTemplate:="api/{controller}/{action}/{timespan}/{sort}/{token}",
           defaults:=New With {
                .timespan = RouteParameter.Optional,
                .sort = RouteParameter.Optional,
                .token = RouteParameter.Optional
            }
         )
    End Sub
End Module
