<%@ Page Language="C#" AutoEventWireup="false" Inherits="HICPIT2.Survey" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Point in Time Count Survey</title></head>
<body>
<form id="form1" runat="server">
<asp:HiddenField ID="hf_AgencyID" runat="server" />
<asp:HiddenField ID="hf_ProgramID" runat="server" />
<asp:HiddenField ID="hf_ProgramTypeID" runat="server" />
<asp:HiddenField ID="hf_PopGroupDataYN" runat="server" />
<asp:HiddenField ID="hf_SurveyGroupCounts_Select" runat="server" />
<asp:HiddenField ID="hf_SurveyGroupCounts_Update" runat="server" />
<asp:Panel ID="pnl_SurveyHeader" runat="server">
  <asp:Label ID="lbl_AgencyLabel" runat="server" Text="Agency: " /><asp:Label ID="lbl_AgencyName" runat="server" /><br />
  <asp:Label ID="lbl_ProgNameHeaderLabel" runat="server" Text="Program: " /><asp:Label ID="lbl_ProgramName" runat="server" /><br />
  <asp:Label ID="lbl_SurveyTopText" runat="server" /><br />
  <asp:Label ID="lbl_SurveyStepInsturctions" runat="server" />
</asp:Panel>
<asp:SqlDataSource ID="sql_Survey_GroupCounts" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommandType="StoredProcedure" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /></SelectParameters>
</asp:SqlDataSource>
<asp:Panel ID="pnl_GroupCountHeader" runat="server">
  <h3><asp:Label ID="lbl_GroupCountQuestionTitle" runat="server" /></h3>
  <asp:Label ID="lbl_GroupCountQuestionText" runat="server" />
</asp:Panel>
<asp:Panel ID="pnl_GroupCounts" runat="server">
  <table id="tbl_YN" runat="server"><tr><td>
    <asp:Label ID="lbl_YNLabel" runat="server" />
    <asp:RadioButtonList ID="rbl_PopGroupDataYN" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
      <asp:ListItem Value="1">Yes</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem>
    </asp:RadioButtonList>
    <asp:RequiredFieldValidator ID="rfv_PopGroupDataYN" runat="server" ControlToValidate="rbl_PopGroupDataYN" ErrorMessage="Please answer Yes or No." />
    <asp:Label ID="lbl_YN_Instructions" runat="server" />
  </td></tr></table>
  <asp:FormView ID="fv_SurveyGroupCounts" runat="server" DataSourceID="sql_Survey_GroupCounts" DefaultMode="Edit" DataKeyNames="ProgramID,PopGroupDataYN">
    <EditItemTemplate>
      <table id="tbl_Totals" runat="server">
        <tr><td><asp:Label ID="lbl_TotHouseHolds" runat="server" /></td>
          <td><asp:TextBox ID="txt_Households" runat="server" Text='<%# Bind("Households") %>' />
            <asp:RequiredFieldValidator ID="rfv_Households" runat="server" ControlToValidate="txt_Households" ErrorMessage="Required" /></td></tr>
        <tr><td>b1) Please indicate the <b>Total Number of Persons</b> in these households:</td>
          <td><asp:TextBox ID="txt_TotalPersons" runat="server" Text='<%# Bind("Persons") %>' />
            <asp:RequiredFieldValidator ID="rfv_TotalPersons" runat="server" ControlToValidate="txt_TotalPersons" ErrorMessage="Required" /></td></tr>
        <tr id="tr_TotSpecialPop" runat="server" visible="false"><td><asp:Label ID="lbl_TotSpecialPop" runat="server" /></td>
          <td><asp:TextBox ID="txt_TotSpecialPop" runat="server" Text='<%# Bind("SpecialPop") %>' />
            <asp:RequiredFieldValidator ID="rfv_TotSpecialPop" runat="server" ControlToValidate="txt_TotSpecialPop" ErrorMessage="Required" /></td></tr>
      </table>
      <asp:Label ID="lbl_CountIntro" runat="server" Text="c)  Please indicate the <b>Number of Persons</b> for each age category below. Please ensure that each row adds up to your answer for Total Number of Persons in Question b1 above:" />
      <table id="tblCntAge" runat="server">
        <tr><td id="td_AgeUnder18Header" runat="server">Under 18</td><td>18 - 24</td><td id="td_AgeOver24Header" runat="server">Over 24</td></tr>
        <tr><td id="td_AgeUnder18Cell" runat="server"><asp:TextBox ID="txt_Under18" runat="server" Text='<%# Bind("Under18") %>' /></td>
          <td><asp:TextBox ID="txt_Age18to24" runat="server" Text='<%# Bind("Age18to24") %>' /></td>
          <td id="td_AgeOver24Cell" runat="server"><asp:TextBox ID="txt_Over24" runat="server" Text='<%# Bind("Over24") %>' /></td></tr>
      </table>
      <table id="tbl_ParentingYouthChildren" runat="server" visible="false">
        <tr><td>c2)  Please indicate the <b>Total Number of Children</b> of the parenting youth in these households:</td>
          <td><asp:TextBox ID="txt_ParentingYouthChildren" runat="server" Text='<%# Bind("ParentingYouthChildren") %>' /></td></tr>
      </table>
      <table id="tbl_HispGenderIntro" runat="server" visible="false"><tr><td><asp:Label ID="lbl_HispGenderIntro" runat="server" /></td></tr></table>
      <table id="tblCntGender" runat="server">
        <tr><td>Female</td><td>Male</td><td>Transgender</td></tr>
        <tr><td><asp:TextBox ID="txt_Female" runat="server" Text='<%# Bind("Female") %>' /></td>
          <td><asp:TextBox ID="txt_Male" runat="server" Text='<%# Bind("Male") %>' /></td>
          <td><asp:TextBox ID="txt_Transgender" runat="server" Text='<%# Bind("Transgender") %>' /></td></tr>
      </table>
      <table id="tblCntHispanic" runat="server">
        <tr><td>Non-Hispanic/Non-Latino</td><td>Hispanic/Latino</td></tr>
        <tr><td><asp:TextBox ID="txt_NonHispanic" runat="server" Text='<%# Bind("NonHispanic") %>' /></td>
          <td><asp:TextBox ID="txt_Hispanic" runat="server" Text='<%# Bind("Hispanic") %>' /></td></tr>
      </table>
      <asp:Label ID="lbl_RaceIntro" runat="server" Text="d)  Please indicate the race(s) of persons your programs served on 2/9/15 in these households below. Multiple races are allowed. Total in this row must be at least as great as the total number of persons in question b1 above." />
      <table id="tblCntRace_Ethnicity" runat="server">
        <tr><td>White</td><td>Black or African-American</td><td>Asian</td><td>American Indian or Alaska Native</td><td>Native Hawaiian or Other Pacific Islander</td></tr>
        <tr><td><asp:TextBox ID="txt_White" runat="server" Text='<%# Bind("White") %>' /></td>
          <td><asp:TextBox ID="txt_Black" runat="server" Text='<%# Bind("Black") %>' /></td>
          <td><asp:TextBox ID="txt_Asian" runat="server" Text='<%# Bind("Asian") %>' /></td>
          <td><asp:TextBox ID="txt_AmericanIndian" runat="server" Text='<%# Bind("AmericanIndian") %>' /></td>
          <td><asp:TextBox ID="txt_PacificIslander" runat="server" Text='<%# Bind("PacificIslander") %>' /></td></tr>
      </table>
      <asp:Label ID="lbl_MultiRaces" runat="server" Text="e)  If you served any persons with multiple races, how many individuals?" />
      <asp:TextBox ID="txt_MultipleRaces" runat="server" Text='<%# Bind("MultipleRaces") %>' />
    </EditItemTemplate>
  </asp:FormView>
</asp:Panel>
<asp:Wizard ID="wz_Survey" runat="server" DisplaySideBar="false">
  <StartNavigationTemplate>
    <asp:Button ID="btnNext" runat="server" CommandName="MoveNext" Text="Next" />
  </StartNavigationTemplate>
  <WizardSteps>
    <asp:WizardStep ID="WizardStepStart" runat="server" StepType="Start" Title="Program">
      <asp:SqlDataSource ID="sql_InventoryGroups" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
        <SelectParameters><asp:Parameter Name="ListName" DefaultValue="InventoryGroup" /></SelectParameters>
      </asp:SqlDataSource>
      <asp:Panel ID="pnl_Program" runat="server">
        <asp:SqlDataSource ID="sql_ProgramList" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Survey_ProgramList" SelectCommandType="StoredProcedure">
          <SelectParameters><asp:ControlParameter Name="AgencyID" ControlID="hf_AgencyID" PropertyName="Value" /></SelectParameters>
        </asp:SqlDataSource>
        <asp:DropDownList ID="ddl_Program" runat="server" DataSourceID="sql_ProgramList" DataTextField="ProgramName" DataValueField="ProgramID" AutoPostBack="true" AppendDataBoundItems="true">
          <asp:ListItem Value="" Text="" />
        </asp:DropDownList>
        <asp:SqlDataSource ID="sql_Program" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
          SelectCommand="s_Survey_Program_Select" SelectCommandType="StoredProcedure"
          InsertCommand="s_Survey_Program_Insert" InsertCommandType="StoredProcedure"
          UpdateCommand="s_Survey_Program_Update" UpdateCommandType="StoredProcedure">
          <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /></SelectParameters>
          <InsertParameters>
            <asp:ControlParameter Name="AgencyID" ControlID="hf_AgencyID" PropertyName="Value" />
            <asp:Parameter Name="ProgramName" Type="String" Size="200" Direction="InputOutput" />
            <asp:Parameter Name="InventoryGroupID" Type="Int32" />
            <asp:Parameter Name="ProgramID" Type="Int32" Direction="Output" DefaultValue="0" />
          </InsertParameters>
          <UpdateParameters><asp:Parameter Name="InventoryGroupID" Type="Int32" /></UpdateParameters>
        </asp:SqlDataSource>
        <asp:FormView ID="fv_Program" runat="server" DataSourceID="sql_Program" DataKeyNames="ProgramID">
          <ItemTemplate>
            Program: <%# Eval("ProgramName") %><br />Address: <%# Eval("Address") %><br />Program Type: <%# Eval("InventoryGroup") %><br />
            <asp:HiddenField ID="hf_InventoryGroupID" runat="server" Value='<%# Eval("InventoryGroupID") %>' />
            <asp:Button ID="btn_Edit" runat="server" CommandName="Edit" Text="Edit Address or Type" CausesValidation="false" />
          </ItemTemplate>
          <EditItemTemplate>
            Address: <asp:TextBox ID="txt_Address" runat="server" Text='<%# Bind("Address") %>' /><br />
            Program Type: <asp:DropDownList ID="ddl_ProgramType" runat="server" DataSourceID="sql_InventoryGroups" DataTextField="Name" DataValueField="ID"
              AppendDataBoundItems="true" SelectedValue='<%# Bind("InventoryGroupID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList><br />
            <asp:Button ID="btn_Save" runat="server" CommandName="Update" Text="Save Changes" CausesValidation="false" />
          </EditItemTemplate>
          <InsertItemTemplate>
            Program Name: <asp:TextBox ID="txt_ProgramName" runat="server" Text='<%# Bind("ProgramName") %>' /><br />
            Address: <asp:TextBox ID="txt_Address" runat="server" Text='<%# Bind("Address") %>' /><br />
            Program Type: <asp:DropDownList ID="ddl_ProgramType" runat="server" DataSourceID="sql_InventoryGroups" DataTextField="Name" DataValueField="ID"
              AppendDataBoundItems="true" SelectedValue='<%# Bind("InventoryGroupID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList><br />
            <asp:Button ID="btn_Create" runat="server" CommandName="Insert" Text="Create Program" CausesValidation="false" />
          </InsertItemTemplate>
        </asp:FormView>
      </asp:Panel>
    </asp:WizardStep>
    <asp:WizardStep ID="wz_1" runat="server" Title="Respondent">
      <asp:SqlDataSource ID="sql_Survey_Type_Respondent" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
        SelectCommand="s_Survey_Respondent_Select" SelectCommandType="StoredProcedure" UpdateCommand="s_Survey_Respondent_Update" UpdateCommandType="StoredProcedure">
        <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /></SelectParameters>
      </asp:SqlDataSource>
      <asp:FormView ID="fv_Survey_Respondent" runat="server" DataSourceID="sql_Survey_Type_Respondent" DefaultMode="Edit" DataKeyNames="ProgramID">
        <EditItemTemplate>
          Name: <asp:TextBox ID="txt_RespondentName" runat="server" Text='<%# Bind("RespondentName") %>' /><br />
          Phone: <asp:TextBox ID="txt_RespondentPhone" runat="server" Text='<%# Bind("RespondentPhone") %>' />
        </EditItemTemplate>
      </asp:FormView>
    </asp:WizardStep>
    <asp:WizardStep ID="wz_2" runat="server" Title="A.1" />
    <asp:WizardStep ID="wz_3" runat="server" Title="A.2" />
    <asp:WizardStep ID="wz_4" runat="server" Title="A.3" />
    <asp:WizardStep ID="wz_5" runat="server" Title="B.1" />
    <asp:WizardStep ID="wz_6" runat="server" Title="B.2" />
    <asp:WizardStep ID="wz_7" runat="server" Title="C" />
    <asp:WizardStep ID="wz_8" runat="server" Title="D" />
    <asp:WizardStep ID="wz_9" runat="server" Title="E">
      <asp:SqlDataSource ID="sql_Survey_Subpop_CH" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
        SelectCommand="s_Survey_SubPop_CH_Select" SelectCommandType="StoredProcedure" UpdateCommand="s_Survey_SubPop_CH_Update" UpdateCommandType="StoredProcedure">
        <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /></SelectParameters>
      </asp:SqlDataSource>
      <asp:FormView ID="fv_Survey_SubPop_CH" runat="server" DataSourceID="sql_Survey_Subpop_CH" DefaultMode="Edit" DataKeyNames="ProgramID">
        <EditItemTemplate>
          Adults with a serious mental illness: <asp:TextBox ID="txt_SeriousMentalIllness" runat="server" Text='<%# Bind("SeriousMentalIllness") %>' /><br />
          Adults with a substance use disorder: <asp:TextBox ID="txt_SubstanceAbuse" runat="server" Text='<%# Bind("SubstanceAbuse") %>' /><br />
          Adults with HIV/AIDS: <asp:TextBox ID="txt_HIV_AIDS" runat="server" Text='<%# Bind("HIV_AIDS") %>' /><br />
          Adult survivors of domestic violence: <asp:TextBox ID="txt_DomesticViolence" runat="server" Text='<%# Bind("DomesticViolence") %>' /><br />
          <asp:Panel ID="pnl_CH_Counts" runat="server">
            Chronically homeless individuals: <asp:TextBox ID="txt_CH_Individuals" runat="server" Text='<%# Bind("CH_Individuals") %>' /><br />
            Chronically homeless families: <asp:TextBox ID="txt_CH_Families" runat="server" Text='<%# Bind("CH_Families") %>' /><br />
            Persons in chronically homeless families: <asp:TextBox ID="txt_CH_PersonsInFamilies" runat="server" Text='<%# Bind("CH_PersonsInFamilies") %>' />
          </asp:Panel>
        </EditItemTemplate>
      </asp:FormView>
    </asp:WizardStep>
    <asp:WizardStep ID="wz_10" runat="server" StepType="Finish" Title="HIC Counts">
      <asp:SqlDataSource ID="sql_Survey_HIC_Counts" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
        SelectCommand="s_Survey_HIC_Counts_Select" SelectCommandType="StoredProcedure" UpdateCommand="s_Survey_HIC_Counts_Update" UpdateCommandType="StoredProcedure">
        <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /></SelectParameters>
      </asp:SqlDataSource>
      <asp:FormView ID="fv_Survey_HIC_Counts" runat="server" DataSourceID="sql_Survey_HIC_Counts" DataKeyNames="ProgramID">
        <ItemTemplate>
          Total beds: <%# Eval("TotalBeds") %><br />Total units: <%# Eval("TotalUnits") %><br />
          <asp:Button ID="btn_Edit" runat="server" CommandName="Edit" Text="Edit" CausesValidation="false" />
        </ItemTemplate>
        <EditItemTemplate>
          Total beds: <asp:TextBox ID="txt_TotalBeds" runat="server" Text='<%# Bind("TotalBeds") %>' /><br />
          Total units: <asp:TextBox ID="txt_TotalUnits" runat="server" Text='<%# Bind("TotalUnits") %>' /><br />
          <asp:Button ID="btn_Save" runat="server" CommandName="Update" Text="Save" CausesValidation="false" />
        </EditItemTemplate>
      </asp:FormView>
    </asp:WizardStep>
    <asp:WizardStep ID="wz_Finish" runat="server" StepType="Complete" Title="Complete">
      <asp:Label ID="lbl_CompleteText" runat="server" /><br />
      <asp:Button ID="btnStartNewSurvey" runat="server" Text="Start a New Survey" CausesValidation="false" />
    </asp:WizardStep>
  </WizardSteps>
</asp:Wizard>
<asp:Panel ID="pnl_ValidationMsg" runat="server">
  <asp:Label ID="lbl_ValidationMsg" runat="server" />
  <asp:HiddenField ID="hf_ValidationErrorStep" runat="server" />
</asp:Panel>
</form>
</body>
</html>
