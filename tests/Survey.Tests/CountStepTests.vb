Imports SiteClient
Imports Xunit

''' <summary>
''' Drives the count steps of the survey through SurveyPage against the running site, checking both
''' the rendered labels and the rows saved in the database. Each test builds its own program at step
''' 2 with AtStep2 and a program type ID. It then answers the Yes/No question and posts counts, or
''' skips steps with AnswerNo. The database is shared, so each test uses its own program name and
''' finds the new row through NewProgramID. Expected database values are the selected columns joined
''' by tabs.
''' </summary>
Public Class CountStepTests
    <Fact>
    Public Sub S8_CountsThatAddUpAreSavedAndComeBack()
        Dim page = SurveyPage.AtStep2("S8 Saved Counts", "2")
        Assert.Equal("1. Households WITH Children", page.Browser.Text("lbl_GroupCountQuestionText"))
        page.Answer(True)
        page.NextStep(page.FiveCounted())
        Assert.Equal("", page.Browser.Text("lbl_ValidationMsg"))
        Assert.Equal("2. Households WITHOUT Children", page.Browser.Text("lbl_GroupCountQuestionText"))
        Dim id = SurveyPage.NewProgramID("S8 Saved Counts")
        ' FiveCounted posts 5 persons and 2 under 18, so household type 1's row holds the Yes flag
        ' 1, Persons 5 and Under18 2.
        Assert.Equal("1" & vbTab & "5" & vbTab & "2", Db.Scalar("SELECT PopGroupDataYN, Persons, Under18 FROM ProgramPitCounts WHERE HouseholdTypeID = 1 AND ProgramID = " & id))
        page.Move("PreviousButton")
        Assert.Equal("1. Households WITH Children", page.Browser.Text("lbl_GroupCountQuestionText"))
        ' Going back reloads the saved count into the field rather than leaving it blank.
        Assert.Equal("5", page.Browser.Value("txt_TotalPersons"))
    End Sub

    <Fact>
    Public Sub S8_ATableThatDoesNotAddUpOrACrossSectionExcessKeepsTheStep()
        Dim page = SurveyPage.AtStep2("S8 Rejected Counts", "2")
        page.Answer(True)
        ' An extra txt_Under18 of 3 is appended after FiveCounted's own, so the age figures no
        ' longer agree with the 5 persons.
        page.NextStep(page.FiveCounted().Concat(page.Counts("txt_Under18", "3")).ToArray())
        Assert.StartsWith("The Age table total does not match", page.Browser.Text("lbl_ValidationMsg"))
        Assert.Equal("1. Households WITH Children", page.Browser.Text("lbl_GroupCountQuestionText"))
        ' Answering No on the rejected step and the two after it reaches the first veteran step,
        ' with no adults counted in section A.
        page.AnswerNo(3)
        Assert.Equal("1.  Veteran Households WITHOUT children", page.Browser.Text("lbl_GroupCountQuestionText"))
        page.Answer(True)
        page.NextStep(page.FiveCounted())
        ' The 5 veterans are checked against the A.2 adult count, which is 0 because those steps
        ' were answered No, so the step is kept.
        Assert.Equal("The number of veterans in B.1 (5) is more than the number of adults counted in A.2 (0).", page.Browser.Text("lbl_ValidationMsg"))
        Assert.Equal("1.  Veteran Households WITHOUT children", page.Browser.Text("lbl_GroupCountQuestionText"))
    End Sub

    <Fact>
    Public Sub S9_ChronicHomelessCountsOnlyForType1AndType3SkipsSubpopulations()
        Dim page = SurveyPage.AtStep2("S9 Type 1", "1")
        ' Seven No answers pass every count step and reach whatever follows for this program type.
        page.AnswerNo(7)
        Assert.Equal("E. Subpopulations", page.Browser.Text("lbl_GroupCountQuestionTitle"))
        Assert.NotNull(page.Browser.Value("txt_CH_Families"))
        page.NextStep(page.Counts("txt_SeriousMentalIllness", "0", "txt_CH_Families", "1"))
        Assert.Equal("1", Db.Scalar("SELECT CH_Families FROM ProgramSubPop WHERE ProgramID = " & SurveyPage.NewProgramID("S9 Type 1")))
        page = SurveyPage.AtStep2("S9 Type 2", "2")
        page.AnswerNo(7)
        Assert.NotNull(page.Browser.Value("txt_SeriousMentalIllness"))
        ' Type 2 still gets subpopulations but has no chronic homeless families field, while type
        ' 1 does.
        Assert.Null(page.Browser.Value("txt_CH_Families"))
        page = SurveyPage.AtStep2("S9 Type 3", "3")
        page.AnswerNo(7)
        ' Type 3 skips subpopulations entirely, so the same seven steps end on the completed page.
        Assert.Equal("Survey Completed", page.Browser.Text("lbl_GroupCountQuestionTitle"))
        Assert.NotNull(page.Browser.Value("btnStartNewSurvey"))
    End Sub

    <Fact>
    Public Sub S10_HICCountsAreSavedAndFinishCompletesTheSurvey()
        Dim page = SurveyPage.AtStep2("S10 Finish", "2")
        page.AnswerNo(7)
        page.NextStep()
        Assert.Equal("Survey Completed", page.Browser.Text("lbl_GroupCountQuestionTitle"))
        ' The HIC counts form is put into edit mode and saved in place before Finish is pressed.
        page.Browser.Post(page.Browser.Name("fv_Survey_HIC_Counts$btn_Edit"))
        page.Browser.Post(page.Browser.Name("fv_Survey_HIC_Counts$btn_Save"), False, page.Counts("txt_TotalBeds", "20", "txt_TotalUnits", "10").ToArray())
        Assert.Contains("Total beds: 20", page.Browser.Html)
        Assert.Equal("20" & vbTab & "10", Db.Scalar("SELECT TotalBeds, TotalUnits FROM ProgramHIC WHERE ProgramID = " & SurveyPage.NewProgramID("S10 Finish")))
        page.Move("FinishButton")
        Assert.StartsWith("If you need to complete additional surveys", page.Browser.Text("lbl_CompleteText"))
    End Sub

    <Fact>
    Public Sub S11_PreviousSetsUpTheEarlierStepAgain()
        Dim page = SurveyPage.AtStep2("S11 Previous", "2")
        page.AnswerNo(7)
        page.Move("PreviousButton")
        Assert.Equal("On 2/9/15 did you serve any Unaccompanied Youth households?", page.Browser.Text("lbl_YNLabel"))
        ' The regex takes the No radio input (index 1), and its checked mark shows that Previous
        ' restored the earlier answer.
        Assert.Contains("checked=""checked""", Text.RegularExpressions.Regex.Match(page.Browser.Html, "<input[^>]*rbl_PopGroupDataYN_1[^>]*>").Value)
    End Sub

    <Fact>
    Public Sub S12_StartANewSurveyReturnsToTheStartWithNoProgram()
        Dim page = SurveyPage.AtStep2("S12 New Survey", "3")
        page.AnswerNo(7)
        page.Browser.Post(page.Browser.Name("btnStartNewSurvey"))
        Assert.Equal("", page.Browser.Text("lbl_ProgramName"))
        ' An empty program ID and a disabled Next mean the new survey starts with nothing
        ' selected.
        Assert.Equal("", page.Browser.Value("hf_ProgramID"))
        Assert.NotNull(page.Browser.Value("txt_ProgramName"))
        Assert.Contains("disabled", page.NextButtonTag())
    End Sub
End Class
