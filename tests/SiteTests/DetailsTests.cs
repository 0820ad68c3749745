using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>
/// Tool details (ToolDetails.aspx), reached from the catalogue and from the tool search
/// (cutSearch.aspx). Expected rows come from the sample rows of site/DB/Talrodex.sql.
/// </summary>
[Collection("site")]
public class DetailsTests
{
    readonly SiteFixture site;
    public DetailsTests(SiteFixture site) { this.site = site; }

    // The data rows of a grid, each as its cells joined with "|".
    static string[] Rows(Browser b, string grid)
    {
        string table = Regex.Match(b.Html, "id=\"[^\"]*" + grid + "\".*?</table>", RegexOptions.Singleline).Value;
        return Regex.Matches(table, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast<Match>()
            .Select(r => Regex.Matches(r.Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast<Match>()
                .Select(c => WebUtility.HtmlDecode(Regex.Replace(c.Groups[1].Value, "<[^>]*>", ""))))
            .Where(cells => cells.Any()).Select(cells => string.Join("|", cells)).ToArray();
    }

    static string Src(Browser b, string id)
    {
        return Regex.Match(b.Html, "<(?:img|input)[^>]*id=\"[^\"]*" + id + "\"[^>]*src=\"([^\"]*)\"").Groups[1].Value;
    }

    static string Family(Browser b) { return WebUtility.HtmlDecode(Regex.Match(b.Html, "<h3>(.*?)</h3>").Groups[1].Value); }

    // Recommendation of an ISO 1.5 internal thread (mm), the family and the first row, then details.
    Browser FromCatalogue(string diameter, string length, string family)
    {
        var b = site.CatalogueTool(diameter, length, family);
        Assert.EndsWith("/ToolDetails.aspx", b.ClickImage("btnToolDetails").Redirect);
        return b;
    }

    // The search page with the family chosen, then the details of the item listed under the code.
    Browser FromSearch(string family, string code, Browser b = null)
    {
        b = (b ?? site.NewBrowser()).Get("MainMenu.aspx").ClickImage("btnToolSearch").Change("cmbFamilies", family);
        return b.Get(Link(b, code));
    }

    // The details link of the item listed under the code on the search page.
    static string Link(Browser b, string code)
    {
        return WebUtility.HtmlDecode(Regex.Match(b.Html, "<a href=\"([^\"]*)\">" + Regex.Escape(code) + "</a>").Groups[1].Value);
    }

    [Theory]
    // MT 0760 C15 (d 8, D 7.6, 3 flutes, l 15, L 60): a solid tool has no second grid.
    [InlineData("12", "15", "1", "MT 0760 C15 1.5 ISO|1.5|8|7.6|3|15|60", "")]
    // SR 0016 (A 14): the ISO 1.5 internal inserts of size 14.
    [InlineData("20", "30", "4", "SR 0016 C16 14 030|14|16|16|14.5|110|30", "1.5|SRI 14 I 1.5 ISO|14|2.6|3.97")]
    // DTR 0014: its MTHtoMTI inserts that take an ISO 1.5 internal thread.
    [InlineData("20", "30", "13", "DTR 0014 C16 11 040|11|6.35|1.2|14|16|120|1", "DTI 11 I 1.0-2.0 ISO|IN|1.0-2.0|-")]
    // MMT head: Ap gets ".0"; the T08 mm shanks with 20 + h1 >= 30.
    [InlineData("20", "30", "51", "MMT 0780 1.5 ISO T08|1.5|7.8|3|15.0|20", "MMS T08 C10 080|10|7.5|30|80,MMS T08 C10 120|10|7.5|60|120")]
    public void CatalogueDetailsShowTheToolAndWhatFitsIt(string diameter, string length, string family, string tool, string fitting)
    {
        var b = FromCatalogue(diameter, length, family);
        Assert.Equal(new[] { tool }, Rows(b, "gvToolDetails1"));
        Assert.Equal(fitting.Split(new[] { ',' }, System.StringSplitOptions.RemoveEmptyEntries), Rows(b, "gvToolDetails2"));
        Assert.Contains("btnPostProcessor", b.Html);
        Assert.Equal("", b.Text("lbError"));
    }

    [Fact]
    public void DrawingButtonTogglesPictureAndDrawing()
    {
        // SR 0016 holder: picture number 401, side image 99 (family 4).
        var b = FromSearch("4", "SR 0016 C16 14 030");
        Assert.Equal("Graphics_Data/toolPic/401_draw.jpg", Src(b, "imgToolPic"));
        b.ClickImage("btnDrawing");
        Assert.Equal("Graphics_Data/toolPic/401_pic.jpg", Src(b, "imgToolPic"));
        Assert.Equal("Graphics_Data/toolPic/99_pic.jpg", Src(b, "imgSima"));
        Assert.Equal("Graphics_Data/btns/eng/draw_R.gif", Src(b, "btnDrawing"));
        b.ClickImage("btnDrawing");
        Assert.Equal("Graphics_Data/toolPic/401_draw.jpg", Src(b, "imgToolPic"));
        Assert.Equal("Graphics_Data/toolPic/99_draw.jpg", Src(b, "imgSima"));
        Assert.Equal("Graphics_Data/btns/eng/pict_R.gif", Src(b, "btnDrawing"));
    }

    [Fact]
    public void SearchOpensHolderInsertAndToolWithoutPostProcessor()
    {
        // Holder SR 0025 (A 21): every insert of size 21, by pitch.
        var b = FromSearch("4", "SR 0025 C25 21 050");
        Assert.Equal(new[] { "SR 0025 C25 21 050|21|25|25|22|150|50" }, Rows(b, "gvToolDetails1"));
        Assert.Equal(new[] { "2|SRI 21 I 2.0 ISO|21|3.5|4.76", "11|SRI 21 - 11 BSPT|21|3.5|4.76" }, Rows(b, "gvToolDetails2"));
        Assert.Equal("2", b.Text("InsertsNo"));
        Assert.DoesNotContain("btnPostProcessor", b.Html);

        // An insert: its own picture (451) and family.
        FromSearch("4", "SRI 14 I 1.5 ISO", b);
        Assert.Equal("Graphics_Data/toolPic/451_draw.jpg", Src(b, "imgToolPic"));
        Assert.Equal("Tool holders with thread-milling inserts (SR)", Family(b));
        Assert.DoesNotContain("btnPostProcessor", b.Html);

        // A tool (INEX, coolant): every limit opened; both direction boxes and the coolant box ticked.
        FromSearch("1", "MT 0760 C22 1.5 ISO", b);
        Assert.Equal(new[] { "MT 0760 C22 1.5 ISO|1.5|8|7.6|3|22|64" }, Rows(b, "gvToolDetails1"));
        Assert.Matches("chkInternal\"[^>]*checked", b.Html);
        Assert.Matches("chkExternal\"[^>]*checked", b.Html);
        Assert.Matches("chkCoolant\"[^>]*checked", b.Html);
        Assert.DoesNotContain("btnPostProcessor", b.Html);

        // Family 13: the holder is read by its code and unit only; its inserts come from MTHtoMTI.
        FromSearch("13", "DTR 0016 C16 11 060", b);
        Assert.Equal(new[] { "DTR 0016 C16 11 060|11|6.35|1.4|16|16|140|1" }, Rows(b, "gvToolDetails1"));
        Assert.Equal(new[] { "DTI 11 I 1.0-2.0 ISO|IN|1.0-2.0|-", "DTI 11 E 1.0-2.0 ISO|EX|1.0-2.0|-", "DTI 11 I 2.5 ISO|IN|2.5|-" }, Rows(b, "gvToolDetails2"));
        Assert.Equal("Graphics_Data/toolPic/10_draw.jpg", Src(b, "imgSima"));
        Assert.DoesNotContain("btnPostProcessor", b.Html);

        // The prompt item lists nothing.
        b.Get("cutSearch.aspx").Change("cmbFamilies", "4").Change("cmbFamilies", "");
        Assert.DoesNotContain("ToolDetails.aspx?id=", b.Html);
    }

    [Fact]
    public void IdThatMatchesNothingLeavesTheDetailsAsBefore()
    {
        var b = FromSearch("1", "MT 0760 C22 1.5 ISO");
        string[] before = Rows(b, "gvToolDetails1");
        b.Get("ToolDetails.aspx?id=99999&table=tool");
        Assert.Equal(before, Rows(b, "gvToolDetails1"));
        Assert.Equal("Solid carbide thread mills 60° (MT)", Family(b));
        Assert.Equal("Graphics_Data/toolPic/101_draw.jpg", Src(b, "imgToolPic"));
    }

    [Fact]
    public void WithoutUserDetailsGoesBackToStartPage()
    {
        Assert.EndsWith("/Default.aspx", site.NewBrowser().Get("ToolDetails.aspx").Redirect);
    }

    [Fact]
    public void LinkOpensItsItemWhateverTheSearchHolds()
    {
        // A tool link of the MT search, opened after the search moved on to DTR (family 13).
        var b = site.NewBrowser().Get("MainMenu.aspx").ClickImage("btnToolSearch").Change("cmbFamilies", "1");
        string link = Link(b, "MT 0760 C22 1.5 ISO");
        b.Change("cmbFamilies", "13").Get(link);
        Assert.Equal(new[] { "MT 0760 C22 1.5 ISO|1.5|8|7.6|3|22|64" }, Rows(b, "gvToolDetails1"));
        // A holder link opened in a session with no search.
        b = site.NewBrowser().Get("ToolDetails.aspx?id=1&table=mth");
        Assert.Equal(new[] { "SR 0016 C16 14 030|14|16|16|14.5|110|30" }, Rows(b, "gvToolDetails1"));
    }

    [Fact]
    public void HolderWithoutPictureNumberIsShown()
    {
        // SR 0020 has no picture number and no insert carries its code: no picture.
        var b = FromSearch("4", "SR 0020 C16 14 040");
        Assert.Equal(new[] { "SR 0020 C16 14 040|14|20|16|18|120|40" }, Rows(b, "gvToolDetails1"));
        Assert.Equal("", Src(b, "imgToolPic"));
        Assert.Equal("SR 0020 C16 14 040", b.Get("CNCPost.aspx").Value("txtOrderCode"));
    }
}
