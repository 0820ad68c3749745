/*
 * Drives the About pages through a Browser: from AboutTalrodex or MillThreadInfo it clicks image
 * buttons and checks the page it lands on, the number of history back links to the page it came
 * from, and that keyed labels show text. The theory also checks the movie path on ToolAnimation,
 * and that a reload of the animation page redirects to MainMenu.
 */
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>
/// The About pages: About -> mill-thread info -> each product page -> its animation -> back.
/// </summary>
[Collection("site")]
public class AboutTests
{
    readonly SiteFixture site;

    public AboutTests(SiteFixture site) { this.site = site; }

    /// <summary>The number of back links (history bar) to the URL.</summary>
    static int BackLinks(Browser b, string url)
    {
        // Counts only anchors with class "history" whose href is exactly the given URL.
        return Regex.Matches(b.Html, "<a[^>]*class=\"history\"[^>]*>").Cast<Match>().Count(m => m.Value.Contains("href=\"" + url + "\""));
    }

    /// <summary>Every label with a settings_key shows a text.</summary>
    static void LabelsHaveTexts(Browser b)
    {
        // At least one keyed label must exist, so the empty-span check below cannot pass on a page
        // without any.
        Assert.Matches("settings_key=", b.Html);
        Assert.DoesNotMatch("<span[^>]*settings_key=[^>]*>\\s*</span>", b.Html);
    }

    [Fact]
    public void MoreInfoLeadsToMillThreadInfoWithOneBackLink()
    {
        var b = site.NewBrowser().Get("AboutTalrodex.aspx");
        LabelsHaveTexts(b);
        b.ClickImage("btnThreadInfo");
        Assert.EndsWith("/MillThreadInfo.aspx", b.Url.AbsolutePath);
        Assert.Equal(1, BackLinks(b, "AboutTalrodex.aspx"));

        // Loaded directly rather than through the About button, the page should carry no back link
        // to About.
        b.Get("MillThreadInfo.aspx");
        Assert.Equal(0, BackLinks(b, "AboutTalrodex.aspx"));
    }

    /// <summary>
    /// The tool holders page has two animation buttons, each with its own movie (SR and SLE).
    /// </summary>
    [Theory]
    [InlineData("btnToolHolders", "btnAnimationHolder", "AboutToolHolders.aspx", "SR")]
    [InlineData("btnToolHolders", "btnAnimation", "AboutToolHolders.aspx", "SLE")]
    [InlineData("btnSolidCarbide", "btnAnimation", "AboutSolidCarbride.aspx", "MTB")]
    [InlineData("btnMiniThread", "btnAnimation", "AboutMiniMill.aspx", "MTS")]
    [InlineData("btnSpiralMillThread", "btnAnimation", "AboutSpiralMill.aspx", "SRH")]
    public void ProductPageAnimationAndBack(string menuButton, string animationButton, string page, string movie)
    {
        var b = site.NewBrowser().Get("MillThreadInfo.aspx").ClickImage(menuButton);
        Assert.EndsWith("/" + page, b.Url.AbsolutePath);
        Assert.Equal(1, BackLinks(b, "MillThreadInfo.aspx"));
        LabelsHaveTexts(b);

        b.ClickImage(animationButton);
        Assert.EndsWith("/ToolAnimation.aspx", b.Url.AbsolutePath);
        Assert.Contains("RegisterFlashMovie(\"/Graphics_Data/Movies/" + movie + ".swf\"", b.Html);
        Assert.Equal(1, BackLinks(b, page));

        // The movie key is used once: a second load has neither key nor thread details.
        b.Get("ToolAnimation.aspx");
        // Redirect holds the first Location of the request, so this is where the page sent the
        // browser.
        Assert.EndsWith("MainMenu.aspx", b.Redirect);

        b.Get(page);
        Assert.EndsWith("/" + page, b.Url.AbsolutePath);
    }
}
