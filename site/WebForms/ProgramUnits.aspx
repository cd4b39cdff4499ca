<%@ Page Language="C#" AutoEventWireup="true" Inherits="HICPIT.WebForms_cs.ProgramUnits" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Program Units</title></head>
<body>
<form id="form1" runat="server">
<asp:Label ID="lbl_SelectBy" runat="server" Text="Select by: " />
<asp:DropDownList ID="ddl_SelectBy" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddl_SelectBy_SelectedIndexChanged">
  <asp:ListItem Value="ProgramName">Program Name</asp:ListItem><asp:ListItem Value="AgencyName">Agency Name</asp:ListItem><asp:ListItem Value="ProgramID">Program ID</asp:ListItem>
</asp:DropDownList>
<asp:Label ID="lbl_ProgramSelect" runat="server" Text="Search: " />
<asp:TextBox ID="txt_ProgramSearch" runat="server" AutoPostBack="true" />
<asp:Label ID="lbl_HIC_YearSelect" runat="server" Text="HIC Year: " />
<asp:DropDownList ID="ddl_HICYear" runat="server" DataSourceID="sql_HICYear" DataTextField="HIC_Year" DataValueField="HIC_Year" AutoPostBack="true"
  OnSelectedIndexChanged="ddl_HICYear_SelectedIndexChanged" OnDataBound="ddl_HICYear_DataBound" />
<asp:Button ID="btn_New" runat="server" Text="New Search" PostBackUrl="~/WebForms/ProgramUnits.aspx" />
<asp:Label ID="lbl_Test" runat="server" />
<asp:HiddenField ID="hf_HIC_Year" runat="server" />
<asp:HiddenField ID="hf_ProgramID" runat="server" />
<asp:SqlDataSource ID="sql_HICYear" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_HICYear_Select" SelectCommandType="StoredProcedure" />
<asp:SqlDataSource ID="sql_InventoryGroups" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="InventoryGroup" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_InventoryStatus" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="InventoryStatus" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ModelTypes" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="ModelType" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_Program" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" CancelSelectOnNullParameter="false"
  SelectCommand="s_Program_Select" SelectCommandType="StoredProcedure" UpdateCommand="s_Program_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters>
    <asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" />
    <asp:ControlParameter Name="SelectBy" ControlID="ddl_SelectBy" PropertyName="SelectedValue" />
    <asp:ControlParameter Name="SearchText" ControlID="txt_ProgramSearch" PropertyName="Text" />
  </SelectParameters>
  <UpdateParameters>
    <asp:Parameter Name="InventoryGroupID" Type="Int32" /><asp:Parameter Name="InventoryStatusID" Type="Int32" /><asp:Parameter Name="ModelTypeID" Type="Int32" />
  </UpdateParameters>
</asp:SqlDataSource>
<asp:Panel ID="pnl_Program" runat="server">
  <asp:FormView ID="fv_Program" runat="server" DataSourceID="sql_Program" DataKeyNames="ProgramID" AllowPaging="true">
    <ItemTemplate>
      <asp:HyperLink ID="hl_Program" runat="server" NavigateUrl='<%# "ProgramUnits.aspx?id=" + Eval("ProgramID") %>' Text='<%# Eval("ProgramName") %>' />
      (<%# Eval("ProgramID") %>, <%# Eval("AgencyName") %>)<br />Address: <%# Eval("Address") %><br />
      Inventory group: <%# Eval("InventoryGroup") %><br />Status: <%# Eval("InventoryStatus") %><br />Model type: <%# Eval("ModelType") %><br />
      <asp:Button ID="btn_Edit" runat="server" CommandName="Edit" Text="Edit" />
    </ItemTemplate>
    <EditItemTemplate>
      <%# Eval("ProgramName") %><br />
      Inventory group: <asp:DropDownList ID="ddl_InventoryGroupID" runat="server" DataSourceID="sql_InventoryGroups" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("InventoryGroupID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList><br />
      Status: <asp:DropDownList ID="ddl_InventoryStatusID" runat="server" DataSourceID="sql_InventoryStatus" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("InventoryStatusID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList><br />
      Model type: <asp:DropDownList ID="ddl_ModelTypeID" runat="server" DataSourceID="sql_ModelTypes" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("ModelTypeID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList><br />
      <asp:Button ID="btn_Save" runat="server" CommandName="Update" Text="Save" />
      <asp:Button ID="btn_Cancel" runat="server" CommandName="Cancel" Text="Cancel" />
    </EditItemTemplate>
    <EmptyDataTemplate>No program found.</EmptyDataTemplate>
  </asp:FormView>
</asp:Panel>
<asp:Panel ID="pnl_ErrorMsg" runat="server" Visible="false" />
<asp:SqlDataSource ID="sql_ContractType" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="ContractType" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ProgContractUnits" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_ProgContractUnits_Select" SelectCommandType="StoredProcedure"
  InsertCommand="s_ProgContractUnits_Insert" InsertCommandType="StoredProcedure"
  UpdateCommand="s_ProgContractUnits_Update" UpdateCommandType="StoredProcedure"
  DeleteCommand="s_ProgContractUnits_Delete" DeleteCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
  <InsertParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></InsertParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ProgramHICUnitTotals" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_ProgramHICUnitTotals_Select" SelectCommandType="StoredProcedure"
  InsertCommand="s_ProgramHICUnitTotals_Insert" InsertCommandType="StoredProcedure"
  UpdateCommand="s_ProgramHICUnitTotals_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
  <InsertParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></InsertParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_TargetPopA" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="TargetPopA" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_TargetPopB" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="TargetPopB" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_BedType" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="BedType" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ProgramHIC" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_ProgramHIC_Select" SelectCommandType="StoredProcedure"
  UpdateCommand="s_ProgramHIC_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ChronHmlssHHUnitType" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="ChronHmlssHHUnitType" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ProgChronicHmlessUnits" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_ProgChronicHmlessUnits_Select" SelectCommandType="StoredProcedure"
  InsertCommand="s_ProgChronicHmlessUnits_Insert" InsertCommandType="StoredProcedure"
  UpdateCommand="s_ProgChronicHmlessUnits_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
  <InsertParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></InsertParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_PITHouseholdType" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>" SelectCommand="s_Lookup_Select" SelectCommandType="StoredProcedure">
  <SelectParameters><asp:Parameter Name="ListName" DefaultValue="PITHouseholdType" /></SelectParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_ProgramPitCounts" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_ProgramPitCounts_Select" SelectCommandType="StoredProcedure"
  InsertCommand="s_ProgramPitCounts_Insert" InsertCommandType="StoredProcedure"
  UpdateCommand="s_ProgramPitCounts_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
  <InsertParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></InsertParameters>
</asp:SqlDataSource>
<asp:SqlDataSource ID="sql_PitCounts_SubPop" runat="server" ConnectionString="<%$ ConnectionStrings:DataDb %>"
  SelectCommand="s_PitCounts_SubPop_Select" SelectCommandType="StoredProcedure"
  UpdateCommand="s_PitCounts_SubPop_Update" UpdateCommandType="StoredProcedure">
  <SelectParameters><asp:ControlParameter Name="ProgramID" ControlID="hf_ProgramID" PropertyName="Value" /><asp:SessionParameter Name="HIC_Year" SessionField="HIC_Year" /></SelectParameters>
</asp:SqlDataSource>
<asp:Panel ID="pnl_Units" runat="server">
<ajaxToolkit:TabContainer ID="tc_Units" runat="server" Visible="false">
  <ajaxToolkit:TabPanel ID="tp_HICUnits" runat="server" HeaderText="HIC Units"><ContentTemplate>
    <div id="div_ContractUnitsAdd" runat="server">
      <asp:FormView ID="fv_ContractUnitsAdd" runat="server" DataSourceID="sql_ProgContractUnits" DefaultMode="Insert" OnItemInserted="fv_ContractUnitsAdd_ItemInserted">
        <InsertItemTemplate>
        Contract type: <asp:DropDownList ID="ddl_ContractTypeID" runat="server" DataSourceID="sql_ContractType" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("ContractTypeID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Units: <asp:TextBox ID="txt_Units" runat="server" Text='<%# Bind("Units") %>' />
        <asp:Button ID="btn_Add" runat="server" CommandName="Insert" Text="Add" />
        </InsertItemTemplate>
      </asp:FormView>
    </div>
    <asp:GridView ID="gv_ProgContractUnits" runat="server" DataSourceID="sql_ProgContractUnits" DataKeyNames="ContractUnitID" AutoGenerateColumns="false" AutoGenerateEditButton="true" AutoGenerateDeleteButton="true">
      <Columns><asp:BoundField DataField="ContractType" HeaderText="ContractType" ReadOnly="true" /><asp:BoundField DataField="Units" HeaderText="Units" /></Columns>
    </asp:GridView>
    <div id="div_HICUnitTotalsAdd" runat="server">
      <asp:FormView ID="fv_HICUnitTotalsAdd" runat="server" DataSourceID="sql_ProgramHICUnitTotals" DefaultMode="Insert" OnItemInserted="fv_HICUnitTotalsAdd_ItemInserted">
        <InsertItemTemplate>
        Target population A: <asp:DropDownList ID="ddl_TargetPopAID" runat="server" DataSourceID="sql_TargetPopA" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("TargetPopAID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Target population B: <asp:DropDownList ID="ddl_TargetPopBID" runat="server" DataSourceID="sql_TargetPopB" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("TargetPopBID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Bed type: <asp:DropDownList ID="ddl_BedTypeID" runat="server" DataSourceID="sql_BedType" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("BedTypeID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Units: <asp:TextBox ID="txt_Units" runat="server" Text='<%# Bind("Units") %>' />
        Beds: <asp:TextBox ID="txt_Beds" runat="server" Text='<%# Bind("Beds") %>' />
        <asp:Button ID="btn_Add" runat="server" CommandName="Insert" Text="Add" />
        </InsertItemTemplate>
      </asp:FormView>
    </div>
    <asp:GridView ID="gv_ProgramHICUnitTotals" runat="server" DataSourceID="sql_ProgramHICUnitTotals" DataKeyNames="UnitTotalID" AutoGenerateColumns="false" AutoGenerateEditButton="true">
      <Columns><asp:BoundField DataField="TargetPopA" HeaderText="TargetPopA" ReadOnly="true" /><asp:BoundField DataField="TargetPopB" HeaderText="TargetPopB" ReadOnly="true" /><asp:BoundField DataField="BedType" HeaderText="BedType" ReadOnly="true" /><asp:BoundField DataField="Units" HeaderText="Units" /><asp:BoundField DataField="Beds" HeaderText="Beds" /></Columns>
    </asp:GridView>
  </ContentTemplate></ajaxToolkit:TabPanel>
  <ajaxToolkit:TabPanel ID="tp_CH_MckVento" runat="server" HeaderText="CH / McKinney-Vento"><ContentTemplate>
    <asp:FormView ID="fv_ProgramHIC" runat="server" DataSourceID="sql_ProgramHIC" DataKeyNames="ProgramID,HIC_Year">
        <ItemTemplate>CH_Beds: <%# Eval("CH_Beds") %><br />MV_Funded: <%# Eval("MV_Funded") %><br />MV_Beds: <%# Eval("MV_Beds") %><br /><asp:Button ID="btn_Edit" runat="server" CommandName="Edit" Text="Edit" /></ItemTemplate>
        <EditItemTemplate>CH_Beds: <asp:TextBox ID="txt_CH_Beds" runat="server" Text='<%# Bind("CH_Beds") %>' /><br />MV_Funded: <asp:TextBox ID="txt_MV_Funded" runat="server" Text='<%# Bind("MV_Funded") %>' /><br />MV_Beds: <asp:TextBox ID="txt_MV_Beds" runat="server" Text='<%# Bind("MV_Beds") %>' /><br /><asp:Button ID="btn_Save" runat="server" CommandName="Update" Text="Save" /></EditItemTemplate>
    </asp:FormView>
    <div id="div_ChronicHmlssUnitsAdd" runat="server">
      <asp:FormView ID="fv_ChronicHmlssUnitsAdd" runat="server" DataSourceID="sql_ProgChronicHmlessUnits" DefaultMode="Insert" OnItemInserted="fv_ChronicHmlssUnitsAdd_ItemInserted">
        <InsertItemTemplate>
        Unit type: <asp:DropDownList ID="ddl_UnitTypeID" runat="server" DataSourceID="sql_ChronHmlssHHUnitType" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("UnitTypeID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Units: <asp:TextBox ID="txt_Units" runat="server" Text='<%# Bind("Units") %>' />
        <asp:Button ID="btn_Add" runat="server" CommandName="Insert" Text="Add" />
        </InsertItemTemplate>
      </asp:FormView>
    </div>
    <asp:GridView ID="gv_ProgChronicHomlessUnits" runat="server" DataSourceID="sql_ProgChronicHmlessUnits" DataKeyNames="CHUnitID" AutoGenerateColumns="false" AutoGenerateEditButton="true">
      <Columns><asp:BoundField DataField="UnitType" HeaderText="UnitType" ReadOnly="true" /><asp:BoundField DataField="Units" HeaderText="Units" /></Columns>
    </asp:GridView>
  </ContentTemplate></ajaxToolkit:TabPanel>
  <ajaxToolkit:TabPanel ID="tp_PIT_Counts" runat="server" HeaderText="PIT Counts"><ContentTemplate>
    <div id="div_PitCountsAdd" runat="server">
      <asp:FormView ID="fv_PitCountsAdd" runat="server" DataSourceID="sql_ProgramPitCounts" DefaultMode="Insert" OnItemInserted="fv_PitCountsAdd_ItemInserted">
        <InsertItemTemplate>
        Household type: <asp:DropDownList ID="ddl_HouseholdTypeID" runat="server" DataSourceID="sql_PITHouseholdType" DataTextField="Name" DataValueField="ID" AppendDataBoundItems="true" SelectedValue='<%# Bind("HouseholdTypeID") %>'><asp:ListItem Value="" Text="" /></asp:DropDownList>
        Households: <asp:TextBox ID="txt_Households" runat="server" Text='<%# Bind("Households") %>' />
        Persons: <asp:TextBox ID="txt_Persons" runat="server" Text='<%# Bind("Persons") %>' />
        <asp:Button ID="btn_Add" runat="server" CommandName="Insert" Text="Add" />
        </InsertItemTemplate>
      </asp:FormView>
    </div>
    <asp:GridView ID="gv_PitCounts_HouseholdsAge" runat="server" DataSourceID="sql_ProgramPitCounts" DataKeyNames="PitCountID" AutoGenerateColumns="false" AutoGenerateEditButton="true" OnRowUpdated="gv_PitCounts_HouseholdsAge_RowUpdated">
      <Columns><asp:BoundField DataField="HouseholdType" HeaderText="HouseholdType" ReadOnly="true" /><asp:BoundField DataField="Households" HeaderText="Households" /><asp:BoundField DataField="Persons" HeaderText="Persons" /><asp:BoundField DataField="Under18" HeaderText="Under18" /><asp:BoundField DataField="Age18to24" HeaderText="Age18to24" /><asp:BoundField DataField="Over24" HeaderText="Over24" /></Columns>
    </asp:GridView>
    <asp:GridView ID="gv_PitCounts_Gender" runat="server" DataSourceID="sql_ProgramPitCounts" DataKeyNames="PitCountID" AutoGenerateColumns="false" AutoGenerateEditButton="true" OnRowCommand="gv_PitCounts_Gender_RowCommand">
      <Columns><asp:BoundField DataField="HouseholdType" HeaderText="HouseholdType" ReadOnly="true" /><asp:BoundField DataField="Female" HeaderText="Female" /><asp:BoundField DataField="Male" HeaderText="Male" /><asp:BoundField DataField="Transgender" HeaderText="Transgender" /></Columns>
    </asp:GridView>
    <asp:GridView ID="gv_PitCounts_Hispanic" runat="server" DataSourceID="sql_ProgramPitCounts" DataKeyNames="PitCountID" AutoGenerateColumns="false" AutoGenerateEditButton="true" OnRowCommand="gv_PitCounts_Hispanic_RowCommand">
      <Columns><asp:BoundField DataField="HouseholdType" HeaderText="HouseholdType" ReadOnly="true" /><asp:BoundField DataField="NonHispanic" HeaderText="NonHispanic" /><asp:BoundField DataField="Hispanic" HeaderText="Hispanic" /></Columns>
    </asp:GridView>
    <asp:FormView ID="fv_PitCounts_SubPop" runat="server" DataSourceID="sql_PitCounts_SubPop" DataKeyNames="ProgramID,HIC_Year">
        <ItemTemplate>SeriousMentalIllness: <%# Eval("SeriousMentalIllness") %><br />SubstanceAbuse: <%# Eval("SubstanceAbuse") %><br />HIV_AIDS: <%# Eval("HIV_AIDS") %><br />DomesticViolence: <%# Eval("DomesticViolence") %><br />CH_Individuals: <%# Eval("CH_Individuals") %><br />CH_Families: <%# Eval("CH_Families") %><br />CH_PersonsInFamilies: <%# Eval("CH_PersonsInFamilies") %><br /><asp:Button ID="btn_Edit" runat="server" CommandName="Edit" Text="Edit" /></ItemTemplate>
        <EditItemTemplate>SeriousMentalIllness: <asp:TextBox ID="txt_SeriousMentalIllness" runat="server" Text='<%# Bind("SeriousMentalIllness") %>' /><br />SubstanceAbuse: <asp:TextBox ID="txt_SubstanceAbuse" runat="server" Text='<%# Bind("SubstanceAbuse") %>' /><br />HIV_AIDS: <asp:TextBox ID="txt_HIV_AIDS" runat="server" Text='<%# Bind("HIV_AIDS") %>' /><br />DomesticViolence: <asp:TextBox ID="txt_DomesticViolence" runat="server" Text='<%# Bind("DomesticViolence") %>' /><br />CH_Individuals: <asp:TextBox ID="txt_CH_Individuals" runat="server" Text='<%# Bind("CH_Individuals") %>' /><br />CH_Families: <asp:TextBox ID="txt_CH_Families" runat="server" Text='<%# Bind("CH_Families") %>' /><br />CH_PersonsInFamilies: <asp:TextBox ID="txt_CH_PersonsInFamilies" runat="server" Text='<%# Bind("CH_PersonsInFamilies") %>' /><br /><asp:Button ID="btn_Save" runat="server" CommandName="Update" Text="Save" /></EditItemTemplate>
    </asp:FormView>
    <asp:GridView ID="gv_PitCounts_RaceEthnicity" runat="server" DataSourceID="sql_ProgramPitCounts" DataKeyNames="PitCountID" AutoGenerateColumns="false" AutoGenerateEditButton="true" OnRowCommand="gv_PitCounts_RaceEthnicity_RowCommand">
      <Columns><asp:BoundField DataField="HouseholdType" HeaderText="HouseholdType" ReadOnly="true" /><asp:BoundField DataField="White" HeaderText="White" /><asp:BoundField DataField="Black" HeaderText="Black" /><asp:BoundField DataField="Asian" HeaderText="Asian" /><asp:BoundField DataField="AmericanIndian" HeaderText="AmericanIndian" /><asp:BoundField DataField="PacificIslander" HeaderText="PacificIslander" /><asp:BoundField DataField="MultipleRaces" HeaderText="MultipleRaces" /></Columns>
    </asp:GridView>
  </ContentTemplate></ajaxToolkit:TabPanel>
  <ajaxToolkit:TabPanel ID="TabPanel1" runat="server" HeaderText="Other" />
</ajaxToolkit:TabContainer>
</asp:Panel>
</form>
</body>
</html>
