Imports SiteClient
Imports Xunit

''' <summary>
''' Checks the notice shown on SurveyInfo.aspx and which Request values are let into Survey.aspx.
''' The mode tests run through WithSiteMode, which rewrites SiteMode in the site's Web.config, waits
''' for the restarted site to show the matching text and then puts mode 0 back.
''' </summary>
Public Class NoticeTests
    <Fact>
    Public Sub S1_NoticeTextFollowsSiteMode()
        Dim texts = {"The agency code you have entered is not valid.", "The survey is currently closed.", "The survey will be available beginning", ""}
        For mode = 0 To 3
            ' The lambda captures m, a copy taken on this pass, rather than the loop variable
            ' itself.
            Dim m = mode
            SurveyPage.WithSiteMode(m.ToString(), Sub()
                                                      Dim b As New Browser()
                                                      b.Get("SurveyInfo.aspx")
                                                      ' Mode 3 is checked for an exactly empty label,
                                                      ' since StartsWith with an empty text would pass for
                                                      ' anything.
                                                      If m = 3 Then
                                                          Assert.Equal("", b.Text("lbl_SurveyInfoText"))
                                                      Else
                                                          Assert.StartsWith(texts(m), b.Text("lbl_SurveyInfoText"))
                                                      End If
                                                  End Sub)
        Next
    End Sub

    <Fact>
    Public Sub S2_KnownRequestEntersTheSurveyAndOthersGoToTheNotice()
        Dim page As New SurveyPage()
        Assert.Equal("Sample Housing Agency", page.Browser.Text("lbl_AgencyName"))
        ' An absent value, an empty value, a malformed value, a 41-character value and a
        ' well-formed but unknown GUID must all be redirected to the invalid notice.
        For Each query In {"", "?Request=", "?Request=not-a-guid", "?Request=" & New String("A"c, 41),
                           "?Request=11111111-2222-3333-4444-555555555555"}
            Dim b As New Browser()
            b.Get("Survey.aspx" & query)
            Assert.EndsWith("/WebForms/SurveyInfo.aspx", b.Url.AbsolutePath)
            Assert.Contains("not valid", b.Text("lbl_SurveyInfoText"))
        Next
    End Sub

    <Fact>
    Public Sub S2_NotYetOpenLetsOnlyThePreviewInAndClosedLetsNoneIn()
        SurveyPage.WithSiteMode("2", Sub()
                                         ' In mode 2 the preview request still opens the survey,
                                         ' while the default sample request gets the not-yet-open
                                         ' notice.
                                         Assert.Equal("Preview Agency", New SurveyPage(SurveyPage.PreviewRequest).Browser.Text("lbl_AgencyName"))
                                         Dim b = New SurveyPage().Browser
                                         Assert.Contains("will be available", b.Text("lbl_SurveyInfoText"))
                                     End Sub)
        SurveyPage.WithSiteMode("1", Sub() Assert.Contains("currently closed", New SurveyPage().Browser.Text("lbl_SurveyInfoText")))
    End Sub
End Class
