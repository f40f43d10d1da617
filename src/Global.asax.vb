Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Every page opens its SqlConnection from this value.
        Session("Connection") = System.Configuration.ConfigurationManager.ConnectionStrings("MasterConnectionString").ConnectionString
    End Sub

End Class
