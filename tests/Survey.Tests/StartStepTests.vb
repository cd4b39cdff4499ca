Imports SiteClient
Imports Xunit

''' <summary>
''' Covers the survey's start step and the respondent step after it. Tests pick an existing program,
''' create one, edit its address and type, and check the rules for leaving the start step. The last
''' test checks that the respondent's details persist in the Program table. Programs created here
''' use distinct names so the database queries find only their own rows.
''' </summary>
Public Class StartStepTests
    <Fact>
    Public Sub S3_PickingAProgramShowsItAndEnablesNext()
        Dim page As New SurveyPage()
        page.PickProgram("1")
        Dim b = page.Browser
        Assert.Equal("Sample Family Residence", b.Text("lbl_ProgramName"))
        Assert.Contains("1 Sample Street", b.Html)
        Assert.NotNull(b.Value("btn_Edit"))
        Assert.DoesNotContain("disabled", page.NextButtonTag())
    End Sub
End Class

Public Class ProgramTests
    <Fact>
    Public Sub S4_CreatedProgramIsInTheHeaderAndTheList()
        Dim page As New SurveyPage()
        page.CreateProgram("S4 Created Shelter", "4 Created Street", "2")
        Assert.Equal("S4 Created Shelter", page.Browser.Text("lbl_ProgramName"))
        Assert.Contains("4 Created Street", page.Browser.Html)
        Assert.DoesNotContain("disabled", page.NextButtonTag())
        ' A fresh page's program dropdown must list the created program.
        Assert.Contains(">S4 Created Shelter</option>", New SurveyPage().Browser.Html)
    End Sub

    <Fact>
    Public Sub S5_EditedAddressAndTypeAreSaved()
        Dim page As New SurveyPage()
        page.CreateProgram("S5 Edited Shelter", "5 Old Street", "2")
        page.Browser.Post("wz_Survey$fv_Program$btn_Edit")
        ' After Edit, Save posts only the changed fields. The type chosen here is stored in the
        ' InventoryGroupID column and echoed in hf_ProgramTypeID.
        page.Browser.Post("wz_Survey$fv_Program$btn_Save", False, ("wz_Survey$fv_Program$txt_Address", "5 New Street"),
                          ("wz_Survey$fv_Program$ddl_ProgramType", "1"))
        Assert.Contains("5 New Street", page.Browser.Html)
        Assert.Equal("1", page.Browser.Value("hf_ProgramTypeID"))
        Assert.Equal("5 New Street" & vbTab & "1", Db.Scalar("SELECT Address, InventoryGroupID FROM Program WHERE ProgramName = 'S5 Edited Shelter'"))
    End Sub

    <Fact>
    Public Sub S6_LeavingTheStartStepNeedsAProgramWithATypeAndMakesCountRowsOnce()
        Dim page As New SurveyPage()
        ' Next with no program chosen must be refused with the validation message.
        page.StartNext()
        Assert.Equal("You must select or add a program", page.Browser.Text("lbl_ValidationMsg"))
        ' An empty type ID creates a program with no type, so the following Next is refused for
        ' the missing type.
        page.CreateProgram("S6 Untyped Shelter", "6 Street", "")
        page.StartNext()
        Assert.StartsWith("You must select Program Type.", page.Browser.Text("lbl_ValidationMsg"))
        page.Browser.Post("wz_Survey$fv_Program$btn_Edit")
        page.Browser.Post("wz_Survey$fv_Program$btn_Save", False, ("wz_Survey$fv_Program$ddl_ProgramType", "2"))
        page.StartNext()
        Assert.Equal("Respondent Name and Phone Number", page.Browser.Text("lbl_GroupCountQuestionTitle"))
        ' Going back and leaving the start step a second time must not duplicate the count rows: 7
        ' PIT count rows and 1 subpopulation row remain.
        page.Move("PreviousButton")
        page.StartNext()
        Dim id = SurveyPage.NewProgramID("S6 Untyped Shelter")
        Assert.Equal("7", Db.Scalar("SELECT COUNT(*) FROM ProgramPitCounts WHERE ProgramID = " & id))
        Assert.Equal("1", Db.Scalar("SELECT COUNT(*) FROM ProgramSubPop WHERE ProgramID = " & id))
    End Sub

    <Fact>
    Public Sub S7_RespondentIsSavedOnNextAndShownAgain()
        Dim page As New SurveyPage()
        page.PickProgram("1")
        page.StartNext()
        page.NextStep((page.Browser.Name("txt_RespondentName"), "Pat Respondent"), (page.Browser.Name("txt_RespondentPhone"), "212-555-0199"))
        Assert.Equal("Pat Respondent" & vbTab & "212-555-0199", Db.Scalar("SELECT RespondentName, RespondentPhone FROM Program WHERE ProgramID = 1"))
        ' A new page and session must load the respondent from the database rather than from the
        ' earlier form.
        page = New SurveyPage()
        page.PickProgram("1")
        page.StartNext()
        Assert.Equal("Pat Respondent", page.Browser.Value("txt_RespondentName"))
    End Sub
End Class
