''' <summary>
''' Sets the page's title and message labels on each load from the session's SiteMode value. Mode 0
''' reports a rejected agency code, 2 a survey not yet open and 1 a closed survey; mode 3 and other
''' values leave both labels unchanged.
''' </summary>
Public Class SurveyInfo
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The message texts contain HTML line breaks, so the label renders them as markup rather
        ' than plain text.
        If (Session("SiteMode") = 0) Then
            lbl_SurveyInfoTitle.Text = "2015 NYC Sheltered Point in Time Count Survey"
            lbl_SurveyInfoText.Text = "The agency code you have entered is not valid. <br/> <br/> If you are a New York City supportive housing provider and would like to complete the 2015 NYC Sheltered Point in Time Count Survey, please contact: <br/> <br/> first.contact@survey.example 555-0101 <br/> <br/> or <br/> <br/> second.contact@survey.example 555-0102"
        ElseIf (Session("SiteMode") = 2) Then
            lbl_SurveyInfoTitle.Text = "2015 NYC Sheltered Point in Time Count Survey"
            ' The three shown modes share one title and differ only in the message text.
            lbl_SurveyInfoText.Text = "The survey will be available beginning at 3PM on Monday afternoon, February 9th, 2015. <br/> <br/> If you have any questions please contact: <br/> <br/> first.contact@survey.example 555-0101 <br/>  or <br/>  second.contact@survey.example 555-0102"
        ElseIf (Session("SiteMode") = 1) Then
            lbl_SurveyInfoTitle.Text = "2015 NYC Sheltered Point in Time Count Survey"
            lbl_SurveyInfoText.Text = "The survey is currently closed. <br/> <br/> If you have any questions please contact: <br/> <br/> first.contact@survey.example 555-0101 <br/>  or <br/>  second.contact@survey.example 555-0102"
        ElseIf (Session("SiteMode") = 3) Then

        End If
    End Sub

End Class
