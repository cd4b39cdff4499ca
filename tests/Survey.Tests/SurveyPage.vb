Imports SiteClient
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Steps through Survey.aspx as a user does.
Public Class SurveyPage
    Public Const SampleRequest As String = "0C9F3E2A-6B1D-4F7E-9A55-3D2C1B0A9E87"
    Public Const PreviewRequest As String = "B5FA94FA-D82A-4763-9B8B-936EC778094F"
    Public ReadOnly Browser As New Browser()

    Public Sub New(Optional request As String = SampleRequest)
        Browser.Get("Survey.aspx?Request=" & request)
    End Sub

    Public Sub PickProgram(programID As String)
        Browser.Post("wz_Survey$ddl_Program", True, ("wz_Survey$ddl_Program", programID))
    End Sub

    Public Sub CreateProgram(name As String, address As String, typeID As String)
        Browser.Post("wz_Survey$fv_Program$btn_Create", False, ("wz_Survey$fv_Program$txt_ProgramName", name),
                     ("wz_Survey$fv_Program$txt_Address", address), ("wz_Survey$fv_Program$ddl_ProgramType", typeID))
    End Sub

    'Clicks Next on the start step.
    Public Sub StartNext()
        Browser.Post("wz_Survey$StartNavigationTemplateContainerID$btnNext")
    End Sub

    'The start step's Next button as rendered.
    Public Function NextButtonTag() As String
        Return Text.RegularExpressions.Regex.Match(Browser.Html, "<input[^>]*btnNext[^>]*>").Value
    End Function

    'Clicks the wizard's Next (or Previous) button, with the fields a user filled in.
    Public Sub Move(buttonEnd As String, ParamArray changes() As (String, String))
        Browser.Post(Browser.Name(buttonEnd), False, changes)
    End Sub

    Public Sub NextStep(ParamArray changes() As (String, String))
        Move("NextButton", changes)
    End Sub

    'Opens a program and moves through the start and respondent steps to step 2 (A.1).
    Public Shared Function AtStep2(name As String, typeID As String) As SurveyPage
        Dim page As New SurveyPage()
        page.CreateProgram(name, "1 Count Street", typeID)
        page.StartNext()
        page.NextStep()
        Return page
    End Function

    'Answers No on this many count steps, moving on from each.
    Public Sub AnswerNo(steps As Integer)
        For i = 1 To steps
            Answer(False)
            NextStep()
        Next
    End Sub

    'Answers the step's Yes/No question.
    Public Sub Answer(yes As Boolean)
        Browser.Post("rbl_PopGroupDataYN_" & If(yes, "0", "1"), True, ("rbl_PopGroupDataYN", If(yes, "1", "0")))
    End Sub

    'The count fields of fv_SurveyGroupCounts, by the end of their names.
    Public Function Counts(ParamArray pairs() As String) As (String, String)()
        Return Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) (Browser.Name("$" & pairs(2 * i)), pairs(2 * i + 1))).ToArray()
    End Function

    'Counts that add up: 2 households of 5 persons.
    Public Function FiveCounted() As (String, String)()
        Return Counts("txt_Households", "2", "txt_TotalPersons", "5", "txt_TotSpecialPop", "5", "txt_Under18", "2", "txt_Age18to24", "1",
                      "txt_Over24", "2", "txt_ParentingYouthChildren", "0", "txt_Female", "3", "txt_Male", "2", "txt_Transgender", "0",
                      "txt_NonHispanic", "4", "txt_Hispanic", "1", "txt_White", "3", "txt_Black", "2", "txt_Asian", "0",
                      "txt_AmericanIndian", "0", "txt_PacificIslander", "0", "txt_MultipleRaces", "0")
    End Function

    Public Shared Function NewProgramID(name As String) As String
        Return Db.Scalar("SELECT MAX(ProgramID) FROM Program WHERE ProgramName = '" & name & "'")
    End Function

    'Sets SiteMode in the site's Web.config for the check; the site restarts and new sessions take it.
    Public Shared Sub WithSiteMode(mode As String, check As Action)
        Dim dir = AppContext.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(dir, "site", "Web.config"))
            dir = IO.Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Dim config = IO.Path.Combine(dir, "site", "Web.config")
        Dim original = IO.File.ReadAllText(config)
        Try
            SetMode(config, original.Replace("key=""SiteMode"" value=""0""", "key=""SiteMode"" value=""" & mode & """"), mode)
            check()
        Finally
            SetMode(config, original, "0")
        End Try
    End Sub

    Private Shared Sub SetMode(config As String, text As String, mode As String)
        IO.File.WriteAllText(config, text)
        Dim expected = {"not valid", "currently closed", "will be available", "</h2>"}(CInt(mode))
        For i = 1 To 60
            Threading.Thread.Sleep(1000)
            Try
                If New Browser().Get("SurveyInfo.aspx").Contains(If(mode = "3", "<h2></h2>", expected)) Then Return
            Catch ex As Net.Http.HttpRequestException
            End Try
        Next
    End Sub
End Class
