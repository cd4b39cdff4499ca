/*
 * Drives the ProgramUnits page end to end with Browser, one fact per feature. Each test opens
 * program 1, posts forms or clicks grid links, then checks the returned HTML and, through
 * Db.Scalar, the rows the page wrote. Db.Scalar returns the mysql client's batch output, so
 * columns come back joined by tabs, e.g. "2\t3\t2". The tests all write to the same site database,
 * which is why the assembly attribute turns off parallel test runs.
 */
using SiteClient;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ProgramUnits.Tests;

public class ProgramUnitsTests
{
    /// <summary>
    /// xUnit builds a new class instance for each fact, so each test starts with a fresh Browser
    /// and an empty cookie jar.
    /// </summary>
    readonly Browser b = new();

    /// <summary>Opens program 1 for the year given.</summary>
    Browser Open(string year = "2015")
    {
        b.Get("ProgramUnits.aspx?id=1");
        // For 2015 nothing is posted, so the year the page selects by itself stands. Any other
        // year is posted through ddl_HICYear as a script postback.
        if (year != "2015") b.Post("ddl_HICYear", true, ("ddl_HICYear", year));
        return b;
    }

    /// <summary>Edits the first row of the grid: the fields are the edit row's text boxes, by their
    /// column titles.</summary>
    void EditRow(string grid, params (string Title, string Value)[] fields)
    {
        // Counts the Edit links that come before the grid's id attribute, which gives the index of
        // this grid's first Edit link. For example, with two Edit links in earlier grids the index
        // is 2, so the third Edit link on the page, this grid's first row, is clicked.
        b.ClickLink("Edit", System.Text.RegularExpressions.Regex.Matches(b.Html[..b.Html.IndexOf(grid + "\"")], ">Edit</a>").Count);
        // After the edit postback, each column title is matched to the name of the text box that
        // carries that title. The values then go out with the first Update link on the page.
        b.ClickLink("Update", 0, fields.Select(f => (System.Text.RegularExpressions.Regex.Match(b.Html, $@"name=""([^""]*)"" title=""{f.Title}""").Groups[1].Value, f.Value)).ToArray());
    }

    /// <summary>
    /// Button and field names are found by their endings in the current HTML, because controls
    /// inside form views get container prefixes. The button is posted as a submit button, not as an
    /// event target.
    /// </summary>
    void Click(string buttonEnd, params (string, string)[] fields) =>
        b.Post(b.Name(buttonEnd), false, fields.Select(f => (b.Name(f.Item1), f.Item2)).ToArray());

    [Fact]
    public void P1_SearchBySelectByChoiceAndKeepTheChoiceWhenAProgramOpens()
    {
        b.Get("ProgramUnits.aspx");
        b.Post("txt_ProgramSearch", true, ("txt_ProgramSearch", "Family Res"));
        Assert.Equal("Sample Family Residence", b.Text("hl_Program"));
        Assert.Contains("ProgramUnits.aspx?id=1", b.Html);
        // Switching the search to agency name makes the same "Family Res" text match nothing.
        b.Post("ddl_SelectBy", true, ("ddl_SelectBy", "AgencyName"));
        Assert.Contains("No program found.", b.Html);
        b.Post("txt_ProgramSearch", true, ("txt_ProgramSearch", "Sample Housing"));
        Assert.Contains(", Sample Housing Agency)", b.Html);
        // Reloading by id without posting shows whether the search choice survived the program
        // opening.
        b.Get("ProgramUnits.aspx?id=1");
        Assert.Contains("<option selected=\"selected\" value=\"AgencyName\">", b.Html);
        Assert.Contains("<h3>HIC Units</h3>", b.Html);
    }

    [Fact]
    public void P2_ChangingTheYearKeepsTheProgramAndShowsThatYearsRows()
    {
        Open();
        Click("fv_ContractUnitsAdd$btn_Add", ("ddl_ContractTypeID", "3"), ("fv_ContractUnitsAdd$txt_Units", "11"));
        Assert.Contains("<td>Federal</td>", b.Html);
        b.Post("ddl_HICYear", true, ("ddl_HICYear", "2014"));
        Assert.EndsWith("ProgramUnits.aspx?id=1", b.Url.PathAndQuery);
        Assert.Contains("<option selected=\"selected\" value=\"2014\">", b.Html);
        Assert.Equal("Sample Family Residence", b.Text("hl_Program"));
        // The Federal row added for 2015 must not appear once 2014 is selected.
        Assert.DoesNotContain("<td>Federal</td>", b.Html);
    }

    [Fact]
    public void P3_OpenedProgramsDetailsAreEditable()
    {
        Open();
        Click("fv_Program$btn_Edit");
        Click("fv_Program$btn_Save", ("ddl_InventoryGroupID", "2"), ("ddl_InventoryStatusID", "3"), ("ddl_ModelTypeID", "2"));
        Assert.Contains("Status: Under Development", b.Html);
        // This reads the saved ids straight from the table, so the check does not rely on how the
        // page shows them.
        Assert.Equal("2\t3\t2", Db.Scalar("SELECT InventoryGroupID, InventoryStatusID, ModelTypeID FROM Program WHERE ProgramID = 1"));
    }

    [Fact]
    public void P4_ContractUnitsAreAddedEditedAndDeleted()
    {
        Open("2014");
        Click("fv_ContractUnitsAdd$btn_Add", ("ddl_ContractTypeID", "2"), ("fv_ContractUnitsAdd$txt_Units", "7"));
        Assert.Contains("<td>State</td><td>7</td>", b.Html);
        EditRow("gv_ProgContractUnits", ("Units", "9"));
        Assert.Contains("<td>State</td><td>9</td>", b.Html);
        b.ClickLink("Delete");
        Assert.DoesNotContain("<td>State</td>", b.Html);
        // A count of 0 shows that the delete reached the database, not only the grid.
        Assert.Equal("0", Db.Scalar("SELECT COUNT(*) FROM ProgContractUnits WHERE HIC_Year = 2014"));
    }

    [Fact]
    public void P5_HICUnitTotalsAreAddedAndEdited()
    {
        Open();
        Click("fv_HICUnitTotalsAdd$btn_Add", ("ddl_TargetPopAID", "2"), ("ddl_TargetPopBID", "4"), ("ddl_BedTypeID", "1"),
            ("fv_HICUnitTotalsAdd$txt_Units", "5"), ("fv_HICUnitTotalsAdd$txt_Beds", "12"));
        Assert.Contains("<td>Households with Children</td><td>Veterans</td><td>Facility-based</td><td>5</td><td>12</td>", b.Html);
        EditRow("gv_ProgramHICUnitTotals", ("Units", "6"), ("Beds", "14"));
        Assert.Equal("6\t14", Db.Scalar("SELECT Units, Beds FROM ProgramHICUnitTotals WHERE ProgramID = 1"));
    }

    [Fact]
    public void P6_ChronicHomelessAndMcKinneyVentoAreEditedAndUnitsAdded()
    {
        Open();
        Click("fv_ProgramHIC$btn_Edit");
        Click("fv_ProgramHIC$btn_Save", ("fv_ProgramHIC$txt_CH_Beds", "4"), ("fv_ProgramHIC$txt_MV_Funded", "1"));
        Assert.Contains("CH_Beds: 4<br />", b.Html);
        Click("fv_ChronicHmlssUnitsAdd$btn_Add", ("ddl_UnitTypeID", "2"), ("fv_ChronicHmlssUnitsAdd$txt_Units", "3"));
        Assert.Contains("<td>Family Units</td><td>3</td>", b.Html);
        EditRow("gv_ProgChronicHomlessUnits", ("Units", "5"));
        Assert.Equal("4\t1\t5", Db.Scalar("SELECT h.CH_Beds, h.MV_Funded, u.Units FROM ProgramHIC h JOIN ProgChronicHmlessUnits u ON u.ProgramID = h.ProgramID AND u.HIC_Year = h.HIC_Year WHERE h.ProgramID = 1 AND h.HIC_Year = 2015"));
    }

    [Fact]
    public void P7_AddedPitRowShowsInEveryGridAndEachGridSavesItsOwnColumns()
    {
        Open("2014");
        Click("fv_PitCountsAdd$btn_Add", ("ddl_HouseholdTypeID", "1"), ("fv_PitCountsAdd$txt_Households", "2"), ("fv_PitCountsAdd$txt_Persons", "6"));
        // Splitting on the row's first cell gives one more piece than there are matches, so 4
        // means the added row shows in four grids.
        Assert.Equal(4, b.Html.Split("<td>A.1 Households with Children</td>").Length - 1);
        EditRow("gv_PitCounts_Gender", ("Female", "4"), ("Male", "2"));
        EditRow("gv_PitCounts_HouseholdsAge", ("Under18", "3"));
        const string row = "SELECT Households, Persons, Under18, Female, Male FROM ProgramPitCounts WHERE ProgramID = 1 AND HIC_Year = 2014";
        // The values from the add, the gender grid and the age grid all land in one row, so each
        // grid saved only its own columns.
        Assert.Equal("2\t6\t3\t4\t2", Db.Scalar(row));
        Click("fv_PitCounts_SubPop$btn_Edit");
        Click("fv_PitCounts_SubPop$btn_Save", ("fv_PitCounts_SubPop$txt_HIV_AIDS", "2"));
        Assert.Equal("2", Db.Scalar("SELECT HIV_AIDS FROM ProgramSubPop WHERE ProgramID = 1 AND HIC_Year = 2014"));
    }
}
