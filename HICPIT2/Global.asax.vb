Imports System.Configuration

Public Class Global_asax
    Inherits System.Web.HttpApplication

    'The pages read these session values and nothing else sets them.
    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        For Each sKey As String In {"SiteMode", "HIC_Year", "Program_SelectBy"}
            Session(sKey) = ConfigurationManager.AppSettings(sKey)
        Next
    End Sub
End Class
