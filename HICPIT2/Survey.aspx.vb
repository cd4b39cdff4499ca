Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' Runs a survey wizard in which an agency, found from a GUID request value, picks or creates a
''' program and enters population counts loaded and saved by stored procedures. Page_Load checks the
''' request and site mode; the Next and Previous handlers set up the step being entered, with steps
''' 2 to 8 sharing one form view whose procedure names are built from the step number. Hidden fields
''' carry the program, its type, the yes/no answer and the failed step across postbacks. Next sums
''' table rows and runs a server cross-check, and ActiveStepChanged returns the wizard to a step
''' that produced a message.
''' </summary>
Public Class Survey
    Inherits Page

    ''' <summary>
    ''' Set by the Next and Previous handlers and read later in the same postback by
    ''' ActiveStepChanged. It is an ordinary field on the page object, so it is not kept between
    ''' requests and starts as False on each one.
    ''' </summary>
    Private IsPreviousClick As Boolean
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Stays empty until the query value has passed the GUID check below; it is the value then
        ' sent to the database as @RequestID.
        Dim sHICRequestORLoginID As String
        ' All of this runs only on the first request. Postbacks rely on the hidden fields and
        ' control state filled here and by the step handlers.
        If Not (Page.IsPostBack) Then
            ' VB's And binds tighter than Or. This redirects when the Request value is missing,
            ' when it is longer than 40 characters, or when site mode is "2" and the value is not
            ' the single identifier written into this condition. The local string is still empty
            ' at this point, so its Len test is always true.
            If Request.QueryString.Get("Request") Is Nothing And Len(sHICRequestORLoginID) = 0 Or Len(Request.QueryString.Get("Request")) > 40 Or (Session("SiteMode") = "2" And Not (Request.QueryString.Get("Request") = "B5FA94FA-D82A-4763-9B8B-936EC778094F")) Then
                ' Response.Redirect with only a URL ends the response, so nothing after a redirect
                ' in this method runs.
                Response.Redirect("~/WebForms/SurveyInfo.aspx")
            ElseIf Session("SiteMode") = "0" Or (Session("SiteMode") = "2" And Request.QueryString.Get("Request") = "B5FA94FA-D82A-4763-9B8B-936EC778094F") Then
                'For the survey parameters passed by the continue button or by the link in the email, assign them to the correct SPROC parameter
                Dim dummyGUID As Guid
                ' A value that is empty or is not a well-formed GUID, such as "abc", is rejected
                ' here before it reaches the database.
                If Guid.TryParse(Request.QueryString.Get("Request"), dummyGUID) = False Or Len(Request.QueryString.Get("Request")) = 0 Then
                    Response.Redirect("~/WebForms/SurveyInfo.aspx")
                Else
                    sHICRequestORLoginID = Request.QueryString.Get("Request")
                End If

                'Build connection and command
                Dim oConnection As New SqlClient.SqlConnection()
                oConnection.ConnectionString = ConfigurationManager.ConnectionStrings("DataDb").ConnectionString
                Dim oCommand As New SqlClient.SqlCommand()
                oCommand.CommandType = Data.CommandType.StoredProcedure
                oCommand.CommandText = "s_Survey_Init"
                oCommand.Parameters.AddWithValue("@RequestID", sHICRequestORLoginID)
                'Open connection and execute Command
                oCommand.Connection = oConnection
                ' The Using block disposes the connection even if the read throws, so the
                ' connection is not left open on failure.
                Using oConnection
                    oCommand.Connection.Open()
                    Dim oDataReader As SqlClient.SqlDataReader
                    oDataReader = oCommand.ExecuteReader()

                    'Assign values to appropriate variables
                    While oDataReader.Read()
                        ' Columns are read by position: column 0 is the agency id and column 1 is
                        ' the agency name. If the procedure returns several rows, each row
                        ' overwrites the last, so the final row wins.
                        hf_AgencyID.Value = oDataReader.GetValue(0).ToString()
                        lbl_AgencyName.Text = oDataReader.GetValue(1).ToString()
                    End While
                    'Close the connection
                    oDataReader.Close()
                    oConnection.Close()
                End Using
                'Re-direct to login page if the joined values are not what is expected
                If Len(hf_AgencyID.Value) = 0 Then
                    ' Reached when no row supplied an agency id or the first column was null.
                    ' DBNull.ToString gives an empty string, so a null id also sends the user
                    ' away.
                    Response.Redirect("~/WebForms/SurveyInfo.aspx")
                End If
            Else
                ' Covers any other site mode, including a session that has no SiteMode value.
                Response.Redirect("~/WebForms/SurveyInfo.aspx")
            End If
            ' Only a request that was not redirected gets here. The start step is reset to a blank
            ' program selection.
            ConfigStartStep()
        End If

    End Sub

    ''' <summary>
    ''' Hidden field values come back from the browser, so only names of the exact form
    ''' s_Survey_Step&lt;one digit&gt;_Select or _Update are placed on the data source. For example,
    ''' "s_Survey_Step4_Select" passes, while "s_Survey_Step10_Select" or any other text leaves the
    ''' command empty. ConfigGroupCount writes these fields, and NextButtonClick calls this again
    ''' before each save.
    ''' </summary>
    Private Sub SetGroupCountSQLCommands()
        ' In Like patterns, # matches exactly one digit.
        If hf_SurveyGroupCounts_Select.Value Like "s_Survey_Step#_Select" Then
            sql_Survey_GroupCounts.SelectCommand = hf_SurveyGroupCounts_Select.Value
        Else
            sql_Survey_GroupCounts.SelectCommand = ""
        End If
        If hf_SurveyGroupCounts_Update.Value Like "s_Survey_Step#_Update" Then
            sql_Survey_GroupCounts.UpdateCommand = hf_SurveyGroupCounts_Update.Value
        Else
            sql_Survey_GroupCounts.UpdateCommand = ""
        End If
    End Sub

    Protected Sub sql_Program_Inserted(sender As Object, e As SqlDataSourceStatusEventArgs) Handles sql_Program.Inserted
        Dim iProgramID As Integer
        iProgramID = Convert.ToInt32(e.Command.Parameters("@ProgramID").Value)
        hf_ProgramID.Value = iProgramID
        lbl_ProgramName.Text = e.Command.Parameters("@ProgramName").Value
        lbl_ProgNameHeaderLabel.Visible = True
        ' The Next button lives in the wizard's start navigation template, so it is found through
        ' that template's container. ConfigStartStep disables it; this handler and the list
        ' handler enable it.
        Dim btnNext As Button = wz_Survey.FindControl("StartNavigationTemplateContainerID").FindControl("btnNext")
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the answer into a hidden field because the Updating handler and the Next handler read
    ''' the hidden field, not the list.
    ''' </summary>
    Private Sub rbl_PopGroupDataYN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_PopGroupDataYN.SelectedIndexChanged
        hf_PopGroupDataYN.Value = rbl_PopGroupDataYN.SelectedValue
        ConfigGroupCountFV()
    End Sub

    Private Sub ddl_Program_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddl_Program.SelectedIndexChanged
        hf_ProgramID.Value = ddl_Program.SelectedValue
        lbl_ProgramName.Text = ddl_Program.SelectedItem.Text
        lbl_ProgNameHeaderLabel.Visible = True
        ' Switching to ReadOnly makes the form view show the chosen program. Its DataBound handler
        ' then copies the program type.
        fv_Program.ChangeMode(FormViewMode.ReadOnly)
        Dim btnNext As Button = wz_Survey.FindControl("StartNavigationTemplateContainerID").FindControl("btnNext")
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the program type from the bound record into hf_ProgramTypeID, but only when a record
    ''' is shown read-only; Insert mode leaves the type unchanged. That value must be numeric before
    ''' Next leaves step 0. It also decides whether the CH counts panel shows ("1") and whether the
    ''' subpopulation step is skipped ("3").
    ''' </summary>
    Private Sub fv_Program_DataBound(sender As Object, e As EventArgs) Handles fv_Program.DataBound
        If (fv_Program.DataItemCount > 0) Then
            If fv_Program.CurrentMode = FormViewMode.ReadOnly Then
                Dim hf_InventoryGroupID = CType(fv_Program.FindControl("hf_InventoryGroupID"), HiddenField)
                hf_ProgramTypeID.Value = hf_InventoryGroupID.Value
            End If
        End If
    End Sub

    Private Sub sql_Survey_GroupCounts_Updating(sender As Object, e As SqlDataSourceCommandEventArgs) Handles sql_Survey_GroupCounts.Updating
        e.Command.Parameters("@PopGroupDataYN").Value = hf_PopGroupDataYN.Value
    End Sub

    Private Sub fv_Survey_SubPop_CH_DataBound(sender As Object, e As EventArgs) Handles fv_Survey_SubPop_CH.DataBound
        Dim pnl_CH_Counts = CType(fv_Survey_SubPop_CH.FindControl("pnl_CH_Counts"), Panel)
        ' Only type "1" shows the panel. Any other value, including an empty one, hides it.
        If hf_ProgramTypeID.Value = "1" Then
            pnl_CH_Counts.Visible = True
        Else
            pnl_CH_Counts.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Clears the selected program and its type so a new survey starts blank. Next stays disabled
    ''' until sql_Program_Inserted or ddl_Program_SelectedIndexChanged sets a program. Called on the
    ''' first load and from the Start New Survey button.
    ''' </summary>
    Private Sub ConfigStartStep()
        lbl_ProgramName.Text = ""
        hf_ProgramID.Value = ""
        hf_ProgramTypeID.Value = ""
        lbl_ProgNameHeaderLabel.Visible = False
        pnl_Program.GroupingText = "<b>Select or Add Program</b>"
        ddl_Program.Visible = True
        ddl_Program.SelectedIndex = 0
        ' Insert mode shows the fields for creating a new program, while the list offers existing
        ' ones.
        fv_Program.ChangeMode(FormViewMode.Insert)
        ConfigStepText(0)
        Dim btnNext As Button = wz_Survey.FindControl("StartNavigationTemplateContainerID").FindControl("btnNext")
        btnNext.Enabled = False
    End Sub
    Private Sub ConfigGroupCountFV()
        ' Only "1" shows the count fields and makes them required. Any other value, including no
        ' selection, hides them and disables their required validators, so they cannot stop the
        ' Next postback.
        If rbl_PopGroupDataYN.SelectedValue = "1" Then
            SetRequiredGroupValidators(fv_SurveyGroupCounts, True)
            fv_SurveyGroupCounts.Visible = True
        Else
            SetRequiredGroupValidators(fv_SurveyGroupCounts, False)
            fv_SurveyGroupCounts.Visible = False
        End If
    End Sub
    'Generic configuration of step
    Private Sub ConfigStepText(StepIndex As Integer)
        ' Only indexes 0, 1 and 9 have text here. Steps 2 to 8 are worded by ConfigGroupCount, and
        ' any other index changes nothing.
        If StepIndex = 0 Then
            lbl_SurveyTopText.Visible = True
            lbl_SurveyTopText.Text = "Welcome to the 2015 NYC Sheltered Point in Time Count Survey. "
            lbl_SurveyStepInsturctions.Visible = True
            lbl_SurveyStepInsturctions.Text = "Select a Program from your Agency from the dropdown or add a new one by filling out the fields and clicking Create Program. If you choose an existing program from the drop down, verify that the address and program type is correct. To make corrections, click the Edit Address or Type button. If you have questions contact: Jane.Doe@survey.example / 212-555-0101 or John.Roe@survey.example / 212-555-0102. <br/> <br/>The U.S. Department of Housing and Urban Development (HUD), which provides homeless services funding to New York City, requires that all agencies serving homeless individuals and families in NYC on February 9, 2015, report data on their clientele. NYC’s figures, as reported by the NYC Department of Homeless Services (DHS), will be used by HUD to calculate the amount of federal funding made available to programs serving homeless populations in NYC. The quality of our data will ensure that NYC remains competitive in the yearly competition for HUD funding.<br/> <br/>In this survey you will be asked to supply data about the individuals and families residing in your program on the night of February 9, 2015. The survey includes five required sections: A. Households; B. Veterans; C. Parenting Youth; D. Unaccompanied Youth; & E. Subpopulations. All clients must be recorded in either A.1, A.2, or A.3. Additionally, all individuals who meet the qualifications of categories B through E should be included in the appropriate sections. Individuals should be included in as many of categories B through E as is appropriate.<br/> <br/>For example, a single veteran with a substance abuse disorder should be counted in A2. Households without children, B. Veterans, and E. Subpopulations. Similarly, a single mom with a 2 year old with a serious mental illness should be included in section A1. Households with children and E. Subpopulations. If that mom is under age 25, she should also be included in section C. Parenting Youth. Please see the <u><a href=""../pdf/Point_in_Time_Count_Household_Types.pdf"" target=""_blank"">Guidance on Household Types</a></u> document for additional information about how to include individuals and families in the appropriate sections. <br/> <br/>"
            lbl_GroupCountQuestionTitle.Text = ""
            lbl_GroupCountQuestionText.Text = ""
            pnl_GroupCountHeader.Visible = False
            pnl_GroupCounts.Visible = False
            fv_SurveyGroupCounts.Visible = False
        ElseIf StepIndex = 1 Then
            pnl_GroupCountHeader.Visible = False
            pnl_GroupCounts.Visible = False
            fv_SurveyGroupCounts.Visible = False
            rbl_PopGroupDataYN.SelectedValue = ""
            lbl_SurveyTopText.Text = ""
            lbl_SurveyStepInsturctions.Text = ""
            ' The panels were hidden just above and the header is shown again here. The net result
            ' for the respondent step is a visible header and hidden counts.
            pnl_GroupCountHeader.Visible = True
            pnl_GroupCounts.Visible = False
            lbl_GroupCountQuestionTitle.Text = "Respondent Name and Phone Number"
            lbl_GroupCountQuestionText.Text = "Please provide your name and contact information in case we have any questions about your submission. <br/> <br/>"
        ElseIf StepIndex = 9 Then
            ' Step 9 sets only the labels; callers handle panel visibility and binding of the
            ' subpopulation form view.
            lbl_GroupCountQuestionTitle.Text = "E. Subpopulations "
            lbl_GroupCountQuestionText.Text = "Please provide the following information ONLY FOR ADULTS (18+). Individuals may be included in more than one category. For example, if an individual has a mental illness AND a substance abuse disorder, you would count that person once in each category. <br /><br />"
        End If

    End Sub

    ''' <summary>
    ''' Prepares group-count step WizStep (2 to 8). It builds the step's procedure names, for
    ''' example s_Survey_Step5_Select and s_Survey_Step5_Update for step 5. It then rebinds the form
    ''' view so it loads that step's row, seeds the yes/no answer from the row, and sets the
    ''' question wording for the step.
    ''' </summary>
    Private Sub ConfigGroupCount(WizStep As Integer)
        hf_SurveyGroupCounts_Select.Value = "s_Survey_Step" & WizStep.ToString & "_Select"
        hf_SurveyGroupCounts_Update.Value = "s_Survey_Step" & WizStep.ToString & "_Update"
        ' Must run before DataBind so that the select uses this step's procedure and not the
        ' previous step's.
        SetGroupCountSQLCommands()
        fv_SurveyGroupCounts.DataBind()
        ' Read after DataBind, so the answer comes from the saved row of this step. This requires
        ' PopGroupDataYN among the form view's data key names and a bound row.
        hf_PopGroupDataYN.Value = fv_SurveyGroupCounts.DataKey.Item("PopGroupDataYN").ToString()
        rbl_PopGroupDataYN.SelectedValue = fv_SurveyGroupCounts.DataKey.Item("PopGroupDataYN").ToString()
        ConfigGroupCountFV()

        'Find the labels for the group counts
        Dim lbl_TotHouseHolds As Label = fv_SurveyGroupCounts.FindControl("lbl_TotHouseHolds")
        ' Looked up only after binding, because these labels come from the form view's template. A
        ' missing control comes back as Nothing and setting its text would throw.
        Dim lbl_CountIntro As Label = fv_SurveyGroupCounts.FindControl("lbl_CountIntro")
        Dim lbl_RaceIntro As Label = fv_SurveyGroupCounts.FindControl("lbl_RaceIntro")
        Dim lbl_MultiRaces As Label = fv_SurveyGroupCounts.FindControl("lbl_MultiRaces")

        'Step 2- HH with Children
        If WizStep = 2 Then
            ' Step 2 opens section A, so the top text from the earlier steps is cleared here.
            lbl_SurveyTopText.Text = ""
            lbl_GroupCountQuestionTitle.Text = "A. Households: Households are split into three types: (1.) Adults with children, (2). Adults without children, and (3.) Children only."
            lbl_GroupCountQuestionText.Text = "1. Households WITH Children"
            lbl_YNLabel.Text = "On 2/9/15 did you serve any Households with children, which include households with at least 1 parent (over age 18) and at least 1 child (under age 18)? "
            lbl_YN_Instructions.Text = "If No, click next to proceed to Households without children (Section A.2.):"
            lbl_TotHouseHolds.Text = "a) Please indicate the <b>Number of Households WITH Children</b> served on 2/9/15:"
            'Step 3- HH without Children
        ElseIf WizStep = 3 Then
            lbl_GroupCountQuestionText.Text = "2. Households WITHOUT Children "
            lbl_YNLabel.Text = "On 2/9/15 did you serve any Households without children, which includes single adults, couples, or families in which each member is age 18 or older? "
            lbl_YN_Instructions.Text = "If No, click next to proceed to Households with only children (Section A.3.):"
            lbl_TotHouseHolds.Text = "a) Please indicate the <b>Number of Households WITHOUT Children</b> served on 2/9/15:"
            'Hide the under 18 Column (URM CR 001)
            Dim txt_Under18 As TextBox = CType(fv_SurveyGroupCounts.FindControl("txt_Under18"), TextBox)
            ' The box is zeroed as well as hidden. Hidden controls stay in the Controls tree, so
            ' ValidateTableRows still adds this value into the age table sum, and the update still
            ' saves it.
            txt_Under18.Text = "0"
            Dim td_AgeUnder18Header = CType(fv_SurveyGroupCounts.FindControl("td_AgeUnder18Header"), HtmlTableCell)
            td_AgeUnder18Header.Visible = False
            Dim td_AgeUnder18Cell = CType(fv_SurveyGroupCounts.FindControl("td_AgeUnder18Cell"), HtmlTableCell)
            td_AgeUnder18Cell.Visible = False

            'Step 4- HH with Only Children
        ElseIf WizStep = 4 Then
            lbl_GroupCountQuestionText.Text = "3. Households WITH ONLY Children"
            lbl_YNLabel.Text = "On 2/9/15 did you serve any households with only children, which includes unaccompanied individuals under age 18, parents under age 18 with their children, siblings under age 18, or other household configurations composed only of individuals under age 18?"
            lbl_YN_Instructions.Text = "If No, click next to proceed to Veterans without children (Section B.1.):"
            lbl_TotHouseHolds.Text = "c) Please indicate the <b>Number of Households WITH ONLY Children</b> served on 2/9/15:"
            ' Only step 4 sets its own race introduction. Steps 2 and 3 keep the text that the
            ' template or an earlier step left in the label.
            lbl_RaceIntro.Text = "d)  Please indicate the race(s) of persons your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of persons in question b1 above."

            'Step 5- VET HH without Children
        ElseIf WizStep = 5 Then
            lbl_GroupCountQuestionTitle.Text = "B. Veteran Households: Veteran Households are split into two types: (1.) Without Children and (2.) With Children."
            lbl_GroupCountQuestionText.Text = "1.  Veteran Households WITHOUT children"
            lbl_YNLabel.Text = "On 2/9/15 did you serve any Veteran households WITHOUT children, which includes single individual veterans, couples where at least one person is a veteran, and families where at least one person is a veteran, but  no member is under age 18 (adult family)?  "
            lbl_YN_Instructions.Text = "If No, click next to proceed to Veterans with children (Section B.2.):"
            lbl_TotHouseHolds.Text = "a)  Please indicate the Number of <b>Veteran Households WITHOUT Children</b> Please note that a single individual, a couple, and an adult family each count as 1 household:"
            lbl_CountIntro.Text = "<i>For the rest of this section, ONLY include information about the <b>VETERANS</b> in these households. </i> <br/><br/>c)  Please enter the number of VETERANS you served on 2/9/15 in these households who fall into the following categories. Ensure that each row adds up to your answer for Total Number of Veterans in Question b2 above."
            'Hide the Age Categories as they don't apply to Veterans only
            Dim tblCntAge As HtmlTable = CType(fv_SurveyGroupCounts.FindControl("tblCntAge"), HtmlTable)
            ' The age table is hidden for veteran households. ValidateTableRows still sums it, so
            ' the age check there is skipped for these steps.
            tblCntAge.Visible = False
            Dim tr_TotSpecialPop As HtmlTableRow = CType(fv_SurveyGroupCounts.FindControl("tr_TotSpecialPop"), HtmlTableRow)
            ' This row holds txt_TotSpecialPop. When leaving steps 5 to 7, ValidateTableRows uses
            ' that box instead of the persons total as the target for every table.
            tr_TotSpecialPop.Visible = True
            Dim lbl_TotSpecialPop As Label = CType(fv_SurveyGroupCounts.FindControl("lbl_TotSpecialPop"), Label)
            lbl_TotSpecialPop.Text = "b2)  Please indicate the <b>Total Number of Veterans</b> in these households:"
            lbl_RaceIntro.Text = "d)  Please indicate the race(s) of VETERANS your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of veterans in question b2 above."
            lbl_MultiRaces.Text = "e)  If you served any VETERANS with multiple races, how many individuals?"

            'Step 6- VET HH with Children
        ElseIf WizStep = 6 Then
            lbl_GroupCountQuestionTitle.Text = "B. Veteran Households: Veteran Households are split into two types: (1.) Without Children and (2.) With Children."
            lbl_GroupCountQuestionText.Text = "2.  Veteran Households WITH children"
            lbl_YNLabel.Text = "On 2/9/15 did you serve any Veteran households WITH children, which includes single individual veterans, couples where at least one person is a veteran, and families where at least one person is a veteran, but  no member is under age 18 (adult family)? "
            lbl_YN_Instructions.Text = "If No, click next to proceed to Parenting Youth (Section C):"
            lbl_TotHouseHolds.Text = "a)  Please indicate the <b>Number of Veteran Households WITH Children</b> Please note that a single individual, a couple, and an adult family each count as 1 household:"
            lbl_CountIntro.Text = "<i>For the rest of this section, ONLY include information about the <b>VETERANS</b> in these households. </i> <br/><br/>c)  Please enter the number of VETERANS you served on 2/9/15 in these households who fall into the following categories. Ensure that each row adds up to your answer for Total Number of Veterans in Question b2 above."
            'Hide the Age Categories as they don't apply to Veterans only
            Dim tblCntAge As HtmlTable = CType(fv_SurveyGroupCounts.FindControl("tblCntAge"), HtmlTable)
            ' Same hiding as step 5, because ValidateTableRows skips the age check when leaving
            ' either veteran step.
            tblCntAge.Visible = False
            Dim tr_TotSpecialPop As HtmlTableRow = CType(fv_SurveyGroupCounts.FindControl("tr_TotSpecialPop"), HtmlTableRow)
            tr_TotSpecialPop.Visible = True
            Dim lbl_TotSpecialPop As Label = CType(fv_SurveyGroupCounts.FindControl("lbl_TotSpecialPop"), Label)
            lbl_TotSpecialPop.Text = "b2)  Please indicate the <b>Total Number of Veterans</b> in these households:"
            lbl_RaceIntro.Text = "d)  Please indicate the race(s) of VETERANS your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of veterans in question b2 above."
            lbl_MultiRaces.Text = "e)  If you served any VETERANS with multiple races, how many individuals?"

            'Step 7- PY HH 
        ElseIf WizStep = 7 Then
            lbl_GroupCountQuestionTitle.Text = "C. Parenting Youth Households: Parenting youth are youth under 25 who identify as the parent or legal guardian of one or more children who are present with or sleeping in the same place as that youth parent, where there is no person over age 24 in the household. "
            lbl_GroupCountQuestionText.Text = ""
            lbl_YNLabel.Text = "On the night of 2/9/15 did your program serve any Parenting Youth Households?  "
            lbl_YN_Instructions.Text = "If No, click next to proceed to Unaccompanied Youth (Section D):"
            lbl_TotHouseHolds.Text = "a)  Please indicate the <b>Number of Parenting Youth Households</b>: "
            Dim tr_TotSpecialPop As HtmlTableRow = CType(fv_SurveyGroupCounts.FindControl("tr_TotSpecialPop"), HtmlTableRow)
            ' Parenting youth also answer a special-population total, so the b2 row is shown and
            ' becomes the target for the table sums.
            tr_TotSpecialPop.Visible = True
            Dim lbl_TotSpecialPop As Label = CType(fv_SurveyGroupCounts.FindControl("lbl_TotSpecialPop"), Label)
            lbl_TotSpecialPop.Text = "b2)  Please indicate the <b>Total Number of Parenting Youth</b> in these households:"
            lbl_CountIntro.Text = "c1)  Please indicate the <b>Number of Parenting Youth</b> for each age category below:  "
            Dim tbl_ParentingYouthChildren As HtmlTable = CType(fv_SurveyGroupCounts.FindControl("tbl_ParentingYouthChildren"), HtmlTable)
            ' Shown only for this step. NextButtonClick hides it again on the way into step 6.
            tbl_ParentingYouthChildren.Visible = True
            Dim tbl_HispGenderIntro As HtmlTable = CType(fv_SurveyGroupCounts.FindControl("tbl_HispGenderIntro"), HtmlTable)
            tbl_HispGenderIntro.Visible = True
            Dim lbl_HispGenderIntro As Label = CType(fv_SurveyGroupCounts.FindControl("lbl_HispGenderIntro"), Label)
            lbl_HispGenderIntro.Text = "<i>For the rest of this section, ONLY include information about the <b>PARENTING YOUTH</b> in these households. </i> <br/><br/>c3)  Please enter the number of PARENTING YOUTH you served on 2/9/15 in these households who fall into the following categories. Ensure that each row adds up to your answer for Total Number of Parenting Youth in Question b2 above."
            'Hide the Over 24 Column (URM CR 001)
            Dim txt_Over24 As TextBox = CType(fv_SurveyGroupCounts.FindControl("txt_Over24"), TextBox)
            ' Zeroed for the same reason as the under-18 box in step 3: the hidden box would
            ' otherwise still count in the age sum and be saved.
            txt_Over24.Text = "0"
            Dim td_AgeOver24Header = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Header"), HtmlTableCell)
            td_AgeOver24Header.Visible = False
            Dim td_AgeOver24Cell = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Cell"), HtmlTableCell)
            td_AgeOver24Cell.Visible = False
            lbl_RaceIntro.Text = "d)  Please indicate the race(s) of PARENTING YOUTH your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of veterans in question b2 above."
            lbl_MultiRaces.Text = "e)  If you served any PARENTING YOUTH with multiple races, how many individuals?"

            'Step 8- UY HH
        ElseIf WizStep = 8 Then
            lbl_GroupCountQuestionTitle.Text = "D. Unaccompanied Youth Households: Households composed only of youth – or all persons under 25 – where no member of the household serves as parent or guardian of the other(s). This can include single youth, youth couples, and groups of youth presenting as a household. "
            lbl_GroupCountQuestionText.Text = ""
            lbl_YNLabel.Text = "On 2/9/15 did you serve any Unaccompanied Youth households?"
            lbl_YN_Instructions.Text = "If No, click next to proceed to Subpopulations (Section E):"
            lbl_TotHouseHolds.Text = "a)  Please indicate the <b>Number of Unaccompanied Youth Households</b>:"
            lbl_CountIntro.Text = "c)  Please indicate the <b>Number of Unaccompanied Youth</b> for each age category below. Please ensure that each row adds up to your answer for Total Number of Persons in Question b1 above: "
            Dim lbl_HispGenderIntro As Label = CType(fv_SurveyGroupCounts.FindControl("lbl_HispGenderIntro"), Label)
            lbl_HispGenderIntro.Text = "c3)  Please enter the number of UNACCOMPANIED YOUTH you served on 2/9/15 in these households who fall into the following categories. Ensure that each row adds up to your answer for Total Parenting Youth in Question c2 above."
            'Hide the Over 24 Column (URM CR 001)
            Dim td_AgeOver24Header = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Header"), HtmlTableCell)
            ' Only the over-24 cells are hidden for this step; the box keeps the value loaded from
            ' the row.
            td_AgeOver24Header.Visible = False
            Dim td_AgeOver24Cell = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Cell"), HtmlTableCell)
            td_AgeOver24Cell.Visible = False
            lbl_RaceIntro.Text = "d)  Please indicate the race(s) of UNACCOMPANIED YOUTH your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of veterans in question b2 above."
            lbl_MultiRaces.Text = "e)  If you served any UNACCOMPANIED YOUTH with multiple races, how many individuals?"
        End If
    End Sub
    ''' <summary>
    ''' Sets only the closing texts. Moving to the finish step is done by the wizard or by the skip
    ''' in NextButtonClick.
    ''' </summary>
    Private Sub ConfigFinishStep()
        lbl_SurveyTopText.Text = ""
        lbl_GroupCountQuestionTitle.Text = "Survey Completed"
        lbl_GroupCountQuestionText.Text = "Thank you for submitting your data for the Point-in-Time Count! With your help we can continue to provide necessary services to our city’s homeless and transitional populations."
        lbl_CompleteText.Text = "If you need to complete additional surveys for programs your agency manages, please click the button below to return to the start of the survey (or use the link from your email). From there you can choose a different program and fill out a new survey. If you need to make any edits, you can access completed surveys from that same start page."
    End Sub

    Private Sub btnStartNewSurvey_Click(sender As Object, e As EventArgs) Handles btnStartNewSurvey.Click
        ' Returns to the start step, then clears the program selection so another program can be
        ' surveyed.
        wz_Survey.MoveTo(WizardStepStart)
        'load start survey data
        ConfigStartStep()
    End Sub

    ''' <summary>
    ''' Runs after the Next or Previous handler of the same postback. When Next left a validation
    ''' message, the wizard has already moved on, so this puts it back on the step stored in
    ''' hf_ValidationErrorStep and reconfigures it. A Previous click clears the stored step and
    ''' message instead, so going back is not blocked by a message.
    ''' </summary>
    Private Sub wz_Survey_ActiveStepChanged(sender As Object, e As EventArgs) Handles wz_Survey.ActiveStepChanged
        'Check if a validation on click of next has occured and if so reset the wizard step based on the hidden field.
        If IsPreviousClick <> True And Len(lbl_ValidationMsg.Text) > 0 Then
            wz_Survey.ActiveStepIndex = Convert.ToInt32(hf_ValidationErrorStep.Value)
            ' The hidden field holds text. VB converts it for the numeric compare, so "9" equals
            ' 9.
            If hf_ValidationErrorStep.Value = 9 Then
                ConfigStepText(hf_ValidationErrorStep.Value)
            ElseIf hf_ValidationErrorStep.Value = 0 Then
            Else
                ' For example, a failure while leaving step 4 stores "4", and ConfigGroupCount(4)
                ' rebinds step 4's saved row with its wording.
                ConfigGroupCount(Convert.ToInt16(hf_ValidationErrorStep.Value))
            End If
        ElseIf IsPreviousClick = True Then
            hf_ValidationErrorStep.Value = ""
            lbl_ValidationMsg.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Validates and saves the step being left, then prepares the step being entered.
    ''' e.NextStepIndex is the step being entered, so the step being left is NextStepIndex - 1. For
    ''' example, leaving step 4 gives NextStepIndex 5, and an error there is recorded as step 4.
    ''' This handler only collects messages; ActiveStepChanged does the move back.
    ''' </summary>
    Private Sub wz_Survey_NextButtonClick(sender As Object, e As WizardNavigationEventArgs) Handles wz_Survey.NextButtonClick
        ' Starts at 0 and is set only where a check fails.
        Dim ValidationErrorStep As Integer
        lbl_ValidationMsg.Text = ""
        ' Marks this postback as a forward move, so ActiveStepChanged applies the validation
        ' result.
        IsPreviousClick = False

        'Step 1- Start- Determine if a program has been selected, add it or create a new one
        If e.NextStepIndex = 1 Then
            ' hf_ProgramID stays empty until a program is chosen or created, so IsNumeric fails
            ' and the user stays on step 0.
            If IsNumeric(hf_ProgramID.Value) = False Then
                lbl_ValidationMsg.Text = "You must select or add a program"
                ValidationErrorStep = 0
            ElseIf IsNumeric(hf_ProgramTypeID.Value) = False Then
                lbl_ValidationMsg.Text = "You must select Program Type.  Click Edit Address or Type. Select a program type and click Save Changes."
                ValidationErrorStep = 0
            Else
                'Check that HIC data has been entered for that agency. If not make default entries for each group
                Dim oConnection As New SqlClient.SqlConnection()
                oConnection.ConnectionString = ConfigurationManager.ConnectionStrings("DataDb").ConnectionString
                Dim oCommand As New SqlClient.SqlCommand()
                oCommand.Connection = oConnection
                oCommand.CommandType = Data.CommandType.StoredProcedure
                ' Runs before the respondent form view is bound, so that binding sees whatever
                ' this procedure prepared for the program.
                oCommand.CommandText = "s_PitCountSurvey_Init"
                oCommand.Parameters.AddWithValue("@ProgramID", Convert.ToInt32(hf_ProgramID.Value))
                Using oConnection
                    oConnection.Open()
                    oCommand.ExecuteNonQuery()
                    oConnection.Close()
                End Using
                fv_Survey_Respondent.DataBind()
                ConfigStepText(1)
            End If
        End If

        'Step 2 Program added or selected, submit data
        If e.NextStepIndex = 2 Then
            lbl_ValidationMsg.Text = ""
            If Len(lbl_ValidationMsg.Text) > 0 Then
                ValidationErrorStep = 1
            Else
                ' Passing False saves without running page validation. The count steps are checked
                ' by ValidateTableRows and the server cross-check instead.
                fv_Survey_Respondent.UpdateItem(False)
                pnl_GroupCountHeader.Visible = True
                pnl_GroupCounts.Visible = True
            End If
        End If

        'Group count steps: validate the table rows and save the group counts
        If e.NextStepIndex >= 2 And e.NextStepIndex <= 9 Then
            lbl_ValidationMsg.Text = ""
            'Run as long as there is group data
            If hf_PopGroupDataYN.Value = "1" Then
                ' Row sums are checked before the save, but the save runs whatever the result; a
                ' mismatch only adds a message. ValidateTableRows receives the index being
                ' entered, so its step ranges are one above the step being left.
                ValidateTableRows(fv_SurveyGroupCounts, e.NextStepIndex)
                SetGroupCountSQLCommands()
                fv_SurveyGroupCounts.UpdateItem(False)
                ' Runs after the save for steps 5 to 8 being left. The procedure receives only the
                ' program and the step, so the new counts must already be stored for it to see
                ' them.
                If e.NextStepIndex >= 6 And e.NextStepIndex <= 9 Then
                    CrossSectionValidation(e.NextStepIndex - 1)
                End If
            End If

            ' Any message, whether from the row sums or from the server, marks the step being left
            ' as failed.
            If Len(lbl_ValidationMsg.Text) > 0 Then
                ValidationErrorStep = e.NextStepIndex - 1
            End If
        End If
        ' The failed step goes into a hidden field because ActiveStepChanged, which runs after
        ' this handler, reads it to move the wizard back.
        If Len(lbl_ValidationMsg.Text) > 0 Then
            pnl_ValidationMsg.Visible = True
            hf_ValidationErrorStep.Value = ValidationErrorStep
        Else
            hf_ValidationErrorStep.Value = ""
        End If
        'Based on next button click load in the next form view with the proper questions
        If e.NextStepIndex >= 2 And e.NextStepIndex <= 9 And hf_ValidationErrorStep.Value = "" Then
            ' Saves again for steps 3 to 9 whatever the yes/no answer is, so a No answer is also
            ' stored through the Updating handler.
            If e.NextStepIndex > 2 And e.NextStepIndex <= 9 Then
                SetGroupCountSQLCommands()
                fv_SurveyGroupCounts.UpdateItem(False)
            End If
            If e.NextStepIndex = 6 Then
                Dim tbl_ParentingYouthChildren As HtmlTable = CType(fv_SurveyGroupCounts.FindControl("tbl_ParentingYouthChildren"), HtmlTable)
                tbl_ParentingYouthChildren.Visible = False
            End If
            ' Reached only when nothing failed. A failed step is rebuilt by ActiveStepChanged
            ' instead.
            If e.NextStepIndex = 9 Then
                pnl_GroupCounts.Visible = False
                'if the programs only have individual data skip subpops
                If hf_ProgramTypeID.Value = "3" Then
                    ' Type "3" goes from step 8 straight to the finish step. PreviousButtonClick
                    ' mirrors this by jumping back to wz_8.
                    wz_Survey.MoveTo(wz_Finish)
                    ConfigFinishStep()
                Else
                    ConfigStepText(9)
                    fv_Survey_SubPop_CH.DataBind()
                End If
            Else
                ' Prepares steps 2 to 8 with their own procedures and wording.
                ConfigGroupCount(e.NextStepIndex)
            End If
        End If

        'Step 10
        If e.NextStepIndex = 10 Then
            ' Entering step 10 saves the subpopulation form view and runs the server check for
            ' step 9. The finish text is set only when that check returns no message.
            pnl_GroupCounts.Visible = False
            fv_Survey_SubPop_CH.UpdateItem(False)
            CrossSectionValidation(e.NextStepIndex - 1)
            If Len(lbl_ValidationMsg.Text) > 0 Then
                ValidationErrorStep = e.NextStepIndex - 1
            End If
            If Len(lbl_ValidationMsg.Text) > 0 Then
                pnl_ValidationMsg.Visible = True
                hf_ValidationErrorStep.Value = ValidationErrorStep
            Else
                hf_ValidationErrorStep.Value = ""
                ConfigFinishStep()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only reconfigures the step being entered; nothing on the step being left is saved or
    ''' validated. Setting IsPreviousClick makes ActiveStepChanged drop any pending validation
    ''' message.
    ''' </summary>
    Private Sub wz_Survey_PreviousButtonClick(sender As Object, e As WizardNavigationEventArgs) Handles wz_Survey.PreviousButtonClick
        IsPreviousClick = True
        If e.NextStepIndex = 0 Then
            ConfigStepText(0)
        ElseIf e.NextStepIndex = 1 Then
            ConfigStepText(1)
        ElseIf e.NextStepIndex = 4 Then
            ' Steps 5 to 8 show the special-population row or hide the over-24 column, so both are
            ' made visible again when returning to step 4.
            Dim tr_TotSpecialPop As HtmlTableRow = CType(fv_SurveyGroupCounts.FindControl("tr_TotSpecialPop"), HtmlTableRow)
            tr_TotSpecialPop.Visible = True
            Dim td_AgeOver24Header = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Header"), HtmlTableCell)
            td_AgeOver24Header.Visible = True
            Dim td_AgeOver24Cell = CType(fv_SurveyGroupCounts.FindControl("td_AgeOver24Cell"), HtmlTableCell)
            td_AgeOver24Cell.Visible = True
        ElseIf e.NextStepIndex = 8 Then
            pnl_GroupCountHeader.Visible = True
            pnl_GroupCounts.Visible = True
        ElseIf e.NextStepIndex = 9 Then
            pnl_GroupCounts.Visible = False
            ' Type "3" skipped step 9 on the way forward, so going back from the finish step lands
            ' on wz_8 instead.
            If hf_ProgramTypeID.Value = "3" Then
                wz_Survey.MoveTo(wz_8)

            Else
                ConfigStepText(9)
                fv_Survey_SubPop_CH.DataBind()
            End If
        End If

        ' Steps 2 to 8 are rebuilt from their saved rows, including step 4 after the visibility
        ' reset above.
        If e.NextStepIndex >= 2 And e.NextStepIndex <= 8 Then
            ConfigGroupCount(e.NextStepIndex)
        End If

    End Sub

    ''' <summary>
    ''' Walks the control tree below pctl and sets Enabled on every RequiredFieldValidator it finds.
    ''' It does not go into a nested GridView or FormView, but the form view passed in is the root,
    ''' so its own template is still walked. Any exception ends the walk silently: validators
    ''' already visited keep the new setting and the rest stay as they were.
    ''' </summary>
    Private Sub SetRequiredGroupValidators(ByRef pctl As Control, fEnabled As Boolean)
        Try
            Dim ctl As Control
            For Each ctl In pctl.Controls
                If TypeOf ctl Is RequiredFieldValidator Then
                    Dim thisValidator As RequiredFieldValidator = CType(ctl, RequiredFieldValidator)
                    thisValidator.Enabled = fEnabled
                ElseIf Not TypeOf (ctl) Is GridView And Not TypeOf (ctl) Is FormView Then
                    If ctl.Controls.Count > 0 Then
                        SetRequiredGroupValidators(ctl, fEnabled)
                    End If
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Asks s_Survey_CrossSectionValidation to check the saved data of step CurrentStepIndex for
    ''' the program. Any text it returns is appended to lbl_ValidationMsg, so messages from
    ''' ValidateTableRows and from this check add up.
    ''' </summary>
    Private Sub CrossSectionValidation(CurrentStepIndex As Integer)
        Dim oConnection As New SqlClient.SqlConnection()
        oConnection.ConnectionString = ConfigurationManager.ConnectionStrings("DataDb").ConnectionString
        Dim oCommand As New SqlClient.SqlCommand()
        Using oConnection
            Using oCommand
                oCommand.Connection = oConnection
                oCommand.CommandType = Data.CommandType.StoredProcedure
                oCommand.CommandText = "s_Survey_CrossSectionValidation"
                oCommand.Parameters.AddWithValue("@ProgramID", hf_ProgramID.Value)
                oCommand.Parameters.AddWithValue("@SurveyStepIndex", CurrentStepIndex)
                ' Declared as varchar(300), so any longer text returned by the procedure is cut to
                ' that size.
                oCommand.Parameters.Add("@ValidationErrorText", SqlDbType.VarChar, 300)
                oCommand.Parameters("@ValidationErrorText").Direction = Data.ParameterDirection.Output
                oConnection.Open()

                oCommand.ExecuteNonQuery()
                oConnection.Close()
            End Using
        End Using
        ' Read after the command and connection are disposed; the parameter object still holds the
        ' returned value. A null output gives an empty string from DBNull.ToString and adds
        ' nothing.
        If Len(oCommand.Parameters("@ValidationErrorText").Value.ToString) > 0 Then
            lbl_ValidationMsg.Text = lbl_ValidationMsg.Text & oCommand.Parameters("@ValidationErrorText").Value.ToString & " <br/>"
        End If

    End Sub
    ''' <summary>
    ''' Sums every TextBox inside each HtmlTable under pctl. For tables whose ID starts with tblCnt,
    ''' the sum is compared with the step total. The running sum lives in Session("RowSum") because
    ''' SumTableRowTextBoxes adds to it recursively. Tables found deeper are checked by the
    ''' recursive call that found them, each call with its own list. StepIndex is the step being
    ''' entered.
    ''' </summary>
    Private Sub ValidateTableRows(ByVal pctl As Control, StepIndex As Integer)
        Dim dctTables As New List(Of KeyValuePair(Of String, Integer))
        ' Reset so that a sum left from an earlier call or request does not carry into the first
        ' table.
        Session.Item("RowSum") = 0
        ' An exception anywhere in the walk stops it silently. Tables already recorded are still
        ' compared below.
        Try
            Dim ctl As Control
            For Each ctl In pctl.Controls
                If TypeOf ctl Is HtmlTable Then
                    SumTableRowTextBoxes(ctl)
                    ' For example, tblCntAge and tblCntRace_Ethnicity are recorded. Other tables
                    ' are summed but never compared.
                    If ctl.ID Like "tblCnt*" Then
                        dctTables.Add(New KeyValuePair(Of String, Integer)(ctl.ID, Convert.ToInt16(Session.Item("RowSum"))))
                    End If
                    ' Reset after each table so that the next table's sum starts from zero.
                    Session.Item("RowSum") = "0"
                ElseIf Not TypeOf (ctl) Is GridView And Not TypeOf (ctl) Is FormView Then
                    If ctl.Controls.Count > 0 Then
                        ValidateTableRows(ctl, StepIndex)
                    End If
                End If
            Next
        Catch
        End Try
        'If the step calls for a total for special populations instead of the number of persons total, use the total number of special population in the check sum for each special populations table
        Dim txt_TotalPersons As TextBox = fv_SurveyGroupCounts.FindControl("txt_TotalPersons")
        Dim txt_TotSpecialPop As TextBox = fv_SurveyGroupCounts.FindControl("txt_TotSpecialPop")
        Dim TotalStepAmount As Integer
        Dim EndString As String
        ' StepIndex 6 to 8 means steps 5 to 7 are being left. Those steps show tr_TotSpecialPop,
        ' so their tables must add up to the b2 total instead of the persons total b1.
        If StepIndex >= 6 And StepIndex <= 8 Then
            TotalStepAmount = Convert.ToInt16(txt_TotSpecialPop.Text)
            EndString = "the total in b2"
        Else
            TotalStepAmount = Convert.ToInt16(txt_TotalPersons.Text)
            EndString = "the person total in b1"
        End If
        ' For example, with b1 = 10, an age table summing to 9 gives a "does not match" message. A
        ' race table summing to 12 passes, because a person may have several races, while one
        ' summing to 8 reports that it is less.
        For Each kvp As KeyValuePair(Of String, Integer) In dctTables 'loop through the saved sums of the table rows
            If kvp.Value <> TotalStepAmount Then 'compare to the total and make sure they match
                ' For example, tblCntRace_Ethnicity becomes "Race/Ethnicity" in the message.
                Dim TableTitle As String = Replace(Replace(kvp.Key, "_", "/"), "tblCnt", "")
                If kvp.Key = "tblCntRace_Ethnicity" And kvp.Value < TotalStepAmount Then
                    lbl_ValidationMsg.Text = lbl_ValidationMsg.Text & "The " & TableTitle & " table total is less than the " & EndString & " above. <br/>"
                ElseIf kvp.Key <> "tblCntRace_Ethnicity" Then
                    ' StepIndex is converted to text for Like, so only 6 and 7 skip the age table.
                    ' These are the indexes for leaving veteran steps 5 and 6, where the age table
                    ' is hidden.
                    If StepIndex Like "[67]" And kvp.Key = "tblCntAge" Then 'Skip age checking on the veterans because there is no age
                    Else
                        lbl_ValidationMsg.Text = lbl_ValidationMsg.Text & "The " & TableTitle & " table total does not match the " & EndString & " above. <br/>"
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the integer value of every TextBox below pctl into Session("RowSum"). It recurses into
    ''' child controls but not into a nested GridView or FormView. Hidden controls stay in the tree,
    ''' so their values are added too.
    ''' </summary>
    Private Sub SumTableRowTextBoxes(ByVal pctl As Control)
        Try
            Dim ctl As Control
            For Each ctl In pctl.Controls
                If TypeOf ctl Is TextBox Then
                    Dim iCount As Int16
                    ' Blank or non-numeric text counts as 0, because TryParse sets the result to 0
                    ' when it fails.
                    Int16.TryParse(CType(ctl, TextBox).Text, iCount)
                    ' The session value may be a number or the text "0" written by
                    ' ValidateTableRows; Convert.ToInt16 reads both.
                    Session.Item("RowSum") = Convert.ToInt16(Session.Item("RowSum")) + iCount 'keep adding the table cell values within one group counts row together
                ElseIf Not TypeOf (ctl) Is GridView And Not TypeOf (ctl) Is FormView Then
                    If ctl.Controls.Count > 0 Then
                        SumTableRowTextBoxes(ctl)
                    End If
                End If
            Next
        Catch
        End Try
    End Sub
End Class
