/*
 * Code-behind for a page that edits a program's unit and count data in tabbed grids and forms. The
 * program id arrives in the query string on the first request and is kept in a hidden field across
 * postbacks, while the selection mode and HIC year are kept in session. Changing the year
 * redirects to the same page, so the first-load path runs again. Insert and update handlers rebind
 * the grids that show the changed data. The PIT count grids share one data source whose update
 * procedure is switched per grid just before each row command is processed.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace HICPIT.WebForms_cs
{
    public class ProgramUnits : System.Web.UI.Page
    {
        protected Label lbl_SelectBy;
        protected DropDownList ddl_SelectBy;
        protected Label lbl_ProgramSelect;
        protected TextBox txt_ProgramSearch;
        protected Label lbl_HIC_YearSelect;
        protected DropDownList ddl_HICYear;
        protected Button btn_New;
        protected Label lbl_Test;
        protected HiddenField hf_HIC_Year;
        protected HiddenField hf_ProgramID;
        protected SqlDataSource sql_HICYear;
        protected SqlDataSource sql_InventoryGroups;
        protected SqlDataSource sql_InventoryStatus;
        protected SqlDataSource sql_ModelTypes;
        protected SqlDataSource sql_Program;
        protected Panel pnl_Program;
        protected FormView fv_Program;
        protected Panel pnl_ErrorMsg;
        protected SqlDataSource sql_ContractType;
        protected SqlDataSource sql_ProgContractUnits;
        protected SqlDataSource sql_ProgramHICUnitTotals;
        protected SqlDataSource sql_TargetPopA;
        protected SqlDataSource sql_TargetPopB;
        protected SqlDataSource sql_BedType;
        protected SqlDataSource sql_ProgramHIC;
        protected SqlDataSource sql_ChronHmlssHHUnitType;
        protected SqlDataSource sql_ProgChronicHmlessUnits;
        protected SqlDataSource sql_PITHouseholdType;
        /// <summary>
        /// Its UpdateCommand is overwritten by the gender, Hispanic and race/ethnicity RowCommand
        /// handlers, so which procedure runs depends on the grid that raised the row command.
        /// </summary>
        protected SqlDataSource sql_ProgramPitCounts;
        protected Panel pnl_Units;
        /// <summary>
        /// Made visible only on a first, non-postback request that carries an id.
        /// </summary>
        protected AjaxControlToolkit.TabContainer tc_Units;
        protected AjaxControlToolkit.TabPanel tp_HICUnits;
        protected System.Web.UI.HtmlControls.HtmlGenericControl div_ContractUnitsAdd;
        protected FormView fv_ContractUnitsAdd;
        protected GridView gv_ProgContractUnits;
        protected System.Web.UI.HtmlControls.HtmlGenericControl div_HICUnitTotalsAdd;
        protected FormView fv_HICUnitTotalsAdd;
        protected GridView gv_ProgramHICUnitTotals;
        protected AjaxControlToolkit.TabPanel tp_CH_MckVento;
        protected FormView fv_ProgramHIC;
        protected System.Web.UI.HtmlControls.HtmlGenericControl div_ChronicHmlssUnitsAdd;
        protected FormView fv_ChronicHmlssUnitsAdd;
        protected GridView gv_ProgChronicHomlessUnits;
        protected AjaxControlToolkit.TabPanel tp_PIT_Counts;
        protected System.Web.UI.HtmlControls.HtmlGenericControl div_PitCountsAdd;
        protected FormView fv_PitCountsAdd;
        protected GridView gv_PitCounts_HouseholdsAge;
        protected GridView gv_PitCounts_Gender;
        protected GridView gv_PitCounts_Hispanic;
        protected SqlDataSource sql_PitCounts_SubPop;
        protected FormView fv_PitCounts_SubPop;
        protected GridView gv_PitCounts_RaceEthnicity;
        protected AjaxControlToolkit.TabPanel TabPanel1;

        /// <summary>
        /// Runs the setup only on the first GET that has an id; the hidden field then keeps the id
        /// across postbacks without needing the query string again.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!Page.IsPostBack
                && Request.Params["id"] != null)
            {
                hf_ProgramID.Value = Request.Params["id"];
                ddl_SelectBy.SelectedValue = Page.Session["Program_SelectBy"].ToString();
                tc_Units.Visible = true;
            }
        }

        /// <summary>
        /// Stores the choice so Page_Load can restore it on a later first-load request, such as the
        /// one after the year redirect.
        /// </summary>
        protected void ddl_SelectBy_SelectedIndexChanged(object sender, EventArgs e)
        {
            Page.Session["Program_SelectBy"] = ddl_SelectBy.SelectedValue;
        }

        /// <summary>
        /// The redirect starts a fresh non-postback request, so the year drop-down rebinds from
        /// session and Page_Load runs its first-load branch again. For example, with the hidden
        /// field holding "42" the target is "~/WebForms/ProgramUnits.aspx?id=42"; an empty field
        /// drops the id.
        /// </summary>
        protected void ddl_HICYear_SelectedIndexChanged(object sender, EventArgs e)
        {
            Page.Session["HIC_Year"] = ddl_HICYear.SelectedValue;
            String url; 
            if (hf_ProgramID.Value.Length > 0)
                url = "~/WebForms/ProgramUnits.aspx?id=" + hf_ProgramID.Value;
            else
                url = "~/WebForms/ProgramUnits.aspx";

            Response.Redirect(url);
        }

        /// <summary>
        /// Runs after the list items are bound, so the year stored in session can be selected among
        /// them.
        /// </summary>
        protected void ddl_HICYear_DataBound(object sender, EventArgs e)
        {
            ddl_HICYear.SelectedValue = Page.Session["HIC_Year"].ToString();
        }

        /// <summary>
        /// A households/age update changes data the other three PIT grids display, so they are
        /// rebound to show it.
        /// </summary>
        protected void gv_PitCounts_HouseholdsAge_RowUpdated(object sender, GridViewUpdatedEventArgs e)
        {
            gv_PitCounts_Gender.DataBind();
            gv_PitCounts_Hispanic.DataBind();
            gv_PitCounts_RaceEthnicity.DataBind();
        }

        /// <summary>
        /// RowCommand is raised before the grid performs its update, so the procedure set here is
        /// the one the shared data source runs for this row's update.
        /// </summary>
        protected void gv_PitCounts_Gender_RowCommand(object sender, GridViewCommandEventArgs e)
        {
            sql_ProgramPitCounts.UpdateCommand = "s_PrgPITCntGender_Update";
        }

        protected void gv_PitCounts_Hispanic_RowCommand(object sender, GridViewCommandEventArgs e)
        {
            sql_ProgramPitCounts.UpdateCommand = "s_PrgPITCntHispanic_Update";
        }

        protected void gv_PitCounts_RaceEthnicity_RowCommand(object sender, GridViewCommandEventArgs e)
        {
            sql_ProgramPitCounts.UpdateCommand = "s_PrgPITCntRaceEthnicity_Update";
        }

        /// <summary>
        /// Rebinds the grid so the newly inserted row appears without a reload.
        /// </summary>
        protected void fv_ContractUnitsAdd_ItemInserted(object sender, FormViewInsertedEventArgs e)
        {
            gv_ProgContractUnits.DataBind();
        }

        protected void fv_HICUnitTotalsAdd_ItemInserted(object sender, FormViewInsertedEventArgs e)
        {
            gv_ProgramHICUnitTotals.DataBind();
        }

        /// <summary>
        /// A new PIT count feeds all four PIT grids, so each is rebound.
        /// </summary>
        protected void fv_PitCountsAdd_ItemInserted(object sender, FormViewInsertedEventArgs e)
        {
            gv_PitCounts_Hispanic.DataBind();
            gv_PitCounts_HouseholdsAge.DataBind();
            gv_PitCounts_Gender.DataBind();
            gv_PitCounts_RaceEthnicity.DataBind();
        }

        protected void fv_ChronicHmlssUnitsAdd_ItemInserted(object sender, FormViewInsertedEventArgs e)
        {
            gv_ProgChronicHomlessUnits.DataBind();
        }
    }
}
