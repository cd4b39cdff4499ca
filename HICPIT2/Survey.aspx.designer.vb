Option Strict On
Option Explicit On


Partial Public Class Survey

    '''<summary>
    '''hf_AgencyID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_AgencyID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hf_ProgramID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_ProgramID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hf_ProgramTypeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_ProgramTypeID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hf_PopGroupDataYN control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_PopGroupDataYN As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hf_SurveyGroupCounts_Select control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_SurveyGroupCounts_Select As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hf_SurveyGroupCounts_Update control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_SurveyGroupCounts_Update As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''pnl_SurveyHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_SurveyHeader As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_SurveyTopText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_SurveyTopText As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_SurveyStepInsturctions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_SurveyStepInsturctions As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_AgencyLabel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_AgencyLabel As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_AgencyName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_AgencyName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ProgNameHeaderLabel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ProgNameHeaderLabel As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ProgramName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ProgramName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''sql_Survey_GroupCounts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_Survey_GroupCounts As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''pnl_GroupCountHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_GroupCountHeader As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_GroupCountQuestionTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_GroupCountQuestionTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_GroupCountQuestionText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_GroupCountQuestionText As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnl_GroupCounts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_GroupCounts As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbl_YN control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_YN As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_YNLabel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_YNLabel As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_PopGroupDataYN control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_PopGroupDataYN As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfv_PopGroupDataYN control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_PopGroupDataYN As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_YN_Instructions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_YN_Instructions As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fv_SurveyGroupCounts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fv_SurveyGroupCounts As Global.System.Web.UI.WebControls.FormView

    '''<summary>
    '''wz_Survey control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_Survey As Global.System.Web.UI.WebControls.Wizard

    '''<summary>
    '''WizardStepStart control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents WizardStepStart As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''sql_InventoryGroups control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_InventoryGroups As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''pnl_Program control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_Program As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''sql_ProgramList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_ProgramList As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''ddl_Program control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddl_Program As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''sql_Program control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_Program As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''fv_Program control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fv_Program As Global.System.Web.UI.WebControls.FormView

    '''<summary>
    '''wz_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_1 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''sql_Survey_Type_Respondent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_Survey_Type_Respondent As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''fv_Survey_Respondent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fv_Survey_Respondent As Global.System.Web.UI.WebControls.FormView

    '''<summary>
    '''wz_2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_2 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_3 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_4 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_5 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_6 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_7 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_8 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''wz_9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_9 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''sql_Survey_Subpop_CH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_Survey_Subpop_CH As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''fv_Survey_SubPop_CH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fv_Survey_SubPop_CH As Global.System.Web.UI.WebControls.FormView

    '''<summary>
    '''wz_10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_10 As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''sql_Survey_HIC_Counts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sql_Survey_HIC_Counts As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''fv_Survey_HIC_Counts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fv_Survey_HIC_Counts As Global.System.Web.UI.WebControls.FormView

    '''<summary>
    '''wz_Finish control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents wz_Finish As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''lbl_CompleteText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_CompleteText As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnStartNewSurvey control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnStartNewSurvey As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pnl_ValidationMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_ValidationMsg As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_ValidationMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ValidationMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hf_ValidationErrorStep control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hf_ValidationErrorStep As Global.System.Web.UI.WebControls.HiddenField
End Class
