''' <summary>
''' Starts the ASP.NET app by passing the global Web API configuration to WebApiConfig.Register
''' once.
''' </summary>
Public Class WebApiApplication
    Inherits System.Web.HttpApplication

    Protected Sub Application_Start()
        System.Web.Http.GlobalConfiguration.Configure(AddressOf WebApiConfig.Register)
    End Sub
End Class
