Partial Public Class SurveyInfo

    '''<summary>
    '''tbl_Main control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_Main As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''pnl_SurveyInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_SurveyInfo As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_SurveyInfoTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_SurveyInfoTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_SurveyInfoText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_SurveyInfoText As Global.System.Web.UI.WebControls.Label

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
End Class
