using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>
/// Tool recommendation (ToolRecommed.aspx) and the catalogue (NewCatalog.aspx), driven from the
/// main menu. Expected values come from the sample rows of site/DB/Talrodex.sql.
/// </summary>
[Collection("site")]
public class CatalogueTests
{
    readonly SiteFixture site;
    public CatalogueTests(SiteFixture site) { this.site = site; }

    const string MmGrid = "ctl00$MainContent$dgToolsMm";

    Browser Recommendation()
    {
        return site.NewBrowser().Get("MainMenu.aspx").ClickImage("btnToolRecommendation");
    }

    // Thread (ThreadProfile id), pitch/TPI, in/ex, then the typed values and the catalogue button.
    // The UN small-size list is posted empty, as a browser does when nothing is chosen in it.
    Browser Search(string thread, string pitch, string inEx, string diameter, string length, string unitButton)
    {
        var b = Recommendation().Change("cmbThread", thread).Change("cmbTPI", pitch).Change("cmbInEx", inEx);
        b.ClickImage("btnCatalog", "txtDiameter", diameter, "txtLength", length, "lstBoxDiameter", "");
        return b.ClickImage(unitButton, "lstBoxDiameter", "");
    }

    static string[] Families(Browser b)
    {
        return Regex.Matches(b.Html, "<div value=\"(\\d+)\" header_panel").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
    }

    static string[] Codes(Browser b)
    {
        return Regex.Matches(b.Html, "<td style=\"white-space: nowrap;\">([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
    }

    [Fact]
    public void IsoInternalThreadOpensTheCatalogueOfTheFamiliesWithTools()
    {
        // ISO 1.5 internal, 12 x 15 mm: tools of pitch 1.5, IN or INEX, l >= 15, dth <= 12. MTB and
        // MTQ have pitch 2, MTS pitch 1; MTI takes 1.5 in its range (MTI 1200 has dth 16).
        var b = Search("1", "1.5", "IN", "12", "15", "btnMM");
        Assert.EndsWith("/NewCatalog.aspx", b.Redirect);
        Assert.Equal(new[] { "1", "5", "7", "6", "8", "14", "16", "51" }, Families(b));
        Assert.Equal("Solid carbide thread mills 60° (MT)", b.Text("pnlHeaderCaption"));
        Assert.Equal(new[] { "MT 0760 C15 1.5 ISO", "MT 0760 C22 1.5 ISO" }, Codes(b));
    }

    [Fact]
    public void InchCatalogueListsTheInchTools()
    {
        // UN 16 TPI internal, 19.05 x 20 mm = 0.75 x 0.787 inch: the inch MT tools (l 1.0 and 1.5).
        var b = Search("2", "16", "IN", "19.05", "20", "btnInch");
        Assert.Equal(new[] { "1", "4", "51" }, Families(b));
        Assert.Contains("Shank Dia(inch)", b.Html);
        Assert.Equal(new[] { "MT 0490 C25 16 UN", "MT 0490 C38 16 UN" }, Codes(b));
    }

    [Fact]
    public void ThreadWithNoToolShowsTheMessage()
    {
        // No tool, holder or insert mills ISO 0.5.
        var b = Search("1", "0.5", "IN", "3", "5", "btnMM");
        Assert.Null(b.Redirect);
        Assert.Equal("No tool was found for this thread.", b.Text("lblUserMessage"));
    }

    [Fact]
    public void SearchWithoutInternalOrExternalAsksForIt()
    {
        var b = Recommendation().Change("cmbThread", "1").Change("cmbTPI", "1.5").Change("cmbInEx", "IN");
        b.ClickImage("btnCatalog", "txtDiameter", "12", "txtLength", "15").Change("cmbInEx", "");
        b.ClickImage("btnMM");
        Assert.Null(b.Redirect);
        Assert.Equal("Please select Internal / External", b.Text("lblUserMessage"));
    }

    [Fact]
    public void CatalogueButtonsRunTheNumberValidatorsBeforeTheySubmit()
    {
        // Mono's image buttons submit past a failed validation unless their own click stops it.
        var b = Recommendation().Change("cmbThread", "1").Change("cmbTPI", "1.5").Change("cmbInEx", "IN");
        b.ClickImage("btnCatalog", "txtDiameter", "12", "txtLength", "15");
        foreach (string button in new[] { "btnCatalog", "btnMM", "btnInch" })
            Assert.Contains("onclick=\"if (!Page_ClientValidate()) return false;", Regex.Match(b.Html, "<input[^>]*" + button + "\"[^>]*>").Value);
    }

    [Fact]
    public void SizeBasedStandardFillsDiameterAndLengthFromThreadDetails()
    {
        // BSP 1/2: its only TPI (14) is chosen; Diameter 20.955, Length 13.2.
        var b = Recommendation().Change("cmbThread", "7").Change("cmbSize", "0.5");
        Assert.Equal("14", b.Value("cmbTPI"));
        b.Change("cmbInEx", "IN");
        Assert.Equal("20.955", b.Value("txtDiameter"));
        Assert.Equal("13.200", b.Value("txtLength"));
    }

    [Fact]
    public void SingleSizeOrPitchOfAStandardIsChosenAndTheChainMovesOn()
    {
        // MJ: the tools' only pitch (1); NPSF: its only size (1/8) and that size's TPI (27).
        var b = Recommendation().Change("cmbThread", "10");
        Assert.Equal("1", b.Value("cmbTPI"));
        Assert.Contains("cmbInEx", b.Html);
        b.Change("cmbThread", "9");
        Assert.Equal(new[] { "0.125", "27" }, new[] { b.Value("cmbSize"), b.Value("cmbTPI") });
        Assert.Contains("cmbInEx", b.Html);
    }

    [Fact]
    public void TextThatIsNoNumberOrAClearedBoxDoesNotStopThePage()
    {
        // Back from the catalogue; a cleared diameter switched to inch, then a length that is no number.
        var b = Search("1", "1.5", "IN", "12", "15", "btnMM").Get("ToolRecommed.aspx");
        b.Change("rdbDlst", "inch", "txtDiameter", "");
        Assert.Equal("inch", b.Value("rdbDlst"));
        b.Change("rdbLenlst", "inch", "txtLength", "abc");
        Assert.Equal("inch", b.Value("rdbLenlst"));
        Assert.Null(b.ClickImage("btnMM", "txtLength", "abc").Redirect);
    }

    [Fact]
    public void InchRadioConvertsTheTypedDiameter()
    {
        var b = Recommendation().Change("cmbThread", "1").Change("cmbTPI", "1.5").Change("cmbInEx", "IN");
        b.Change("rdbDlst", "inch", "txtDiameter", "12.7");
        Assert.Equal("0.500", b.Value("txtDiameter"));
        b.Change("rdbDlst", "mm");
        Assert.Equal("12.700", b.Value("txtDiameter"));
    }

    [Fact]
    public void UnInternalOffersTheSmallSizesOfItsTpi()
    {
        // UN_SmallSize rows of TPI 24: #10 (4.826 mm) and #12 (5.486 mm).
        var b = Recommendation().Change("cmbThread", "2").Change("cmbTPI", "24").Change("cmbInEx", "IN");
        var list = Regex.Match(b.Html, "<select[^>]*lstBoxDiameter.*?</select>", RegexOptions.Singleline).Value;
        Assert.Equal(new[] { "Other", "#10", "#12" }, Regex.Matches(list, "value=\"([^\"]*)\"").Cast<Match>().Select(m => m.Groups[1].Value).ToArray());
        b.Change("lstBoxDiameter", "#12");
        Assert.Equal("5.486", b.Value("txtDiameter"));
    }

    [Fact]
    public void AnotherFamilyChangesTheGridAndASelectedToolReachesItsPages()
    {
        var b = Search("1", "1.5", "IN", "12", "15", "btnMM").Change("cmbToolFamilies", "5");
        Assert.Equal(new[] { "MTZ 0780 C16 1.5 ISO", "MTZ 0780 C24 1.5 ISO" }, Codes(b));
        Assert.Contains("onclick=\"alert(", Regex.Match(b.Html, "<input[^>]*btnToolDetails[^>]*>").Value);

        // A row click posts the grid's select command: the row is marked and the buttons post back.
        b.Post("__EVENTTARGET", MmGrid, "__EVENTARGUMENT", "Select$1");
        Assert.Matches("background-color:#FFE08C;\">\\s*<td>.*?</td><td[^>]*>MTZ 0780 C24 1.5 ISO<", b.Html);
        Assert.DoesNotContain("onclick", Regex.Match(b.Html, "<input[^>]*btnToolDetails[^>]*>").Value);
        Assert.EndsWith("/ToolDetails.aspx", b.ClickImage("btnToolDetails").Redirect);

        // Back in the catalogue the family stays chosen.
        b.Get("NewCatalog.aspx").Post("__EVENTTARGET", MmGrid, "__EVENTARGUMENT", "Select$0");
        Assert.Equal("5", b.Value("cmbToolFamilies"));
        Assert.EndsWith("/CNCPost.aspx", b.ClickImage("btnPostProcessor").Redirect);

        // The animation page plays the movie of the stored family (MTZ).
        b.Get("NewCatalog.aspx").Post("__EVENTTARGET", MmGrid, "__EVENTARGUMENT", "Select$0").ClickImage("btnAnimation");
        Assert.EndsWith("/ToolAnimation.aspx", b.Redirect);
        Assert.Contains("Graphics_Data/Movies/MTECZ.swf", b.Html);
    }

    [Fact]
    public void ReturningToToolRecommendationRestoresTheLastSearch()
    {
        var b = Search("1", "1.5", "IN", "12", "15", "btnMM").Get("ToolRecommed.aspx");
        Assert.Equal("1", b.Value("cmbThread"));
        Assert.Equal("1.5", b.Value("cmbTPI"));
        Assert.Equal("IN", b.Value("cmbInEx"));
        Assert.Equal("12.000", b.Value("txtDiameter"));
        Assert.Equal("15.000", b.Value("txtLength"));
        Assert.EndsWith("/NewCatalog.aspx", b.ClickImage("btnMM").Redirect);
    }
}
