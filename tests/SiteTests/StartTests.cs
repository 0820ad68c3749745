/*
 * Tests of the start page, main menu and technical support, all run against the one site that
 * SiteFixture starts for the "site" collection. Each test takes a new Browser from the fixture and
 * checks the page text or the redirect after clicking image buttons.
 */
using Xunit;

/// <summary>
/// The start page (language choice and terms), the main menu and technical support.
/// </summary>
[Collection("site")]
public class StartTests
{
    /// <summary>
    /// xUnit injects the shared fixture, so every test uses the same running site.
    /// </summary>
    readonly SiteFixture site;
    public StartTests(SiteFixture site) { this.site = site; }

    [Theory]
    [InlineData("btnEng", "Welcome to the Thread Milling Tool Catalogue", "Terms of use")]
    [InlineData("btnGer", "Willkommen im Katalog der Gewindefräswerkzeuge", "Nutzungsbedingungen")]
    public void ChosenLanguageShowsItsWelcomeAndTermsAndContinueReachesMainMenu(string button, string welcome, string terms)
    {
        var browser = site.NewBrowser().Get("/");
        // The page shows no Continue button until a language is chosen.
        Assert.DoesNotContain("btnContinue", browser.Html);

        browser.ClickImage(button);
        Assert.Equal(welcome, browser.Text("lblWelcomeTitle"));
        Assert.StartsWith(terms, browser.Value("txtEULA"));
        // Once a language is chosen, its language buttons are gone.
        Assert.DoesNotContain("btnEng", browser.Html);

        browser.ClickImage("btnContinue");
        Assert.EndsWith("/MainMenu.aspx", browser.Redirect);
        Assert.Contains("btnToolRecommendation", browser.Html);
    }

    [Fact]
    public void DeclineReturnsToTheLanguageChoice()
    {
        var browser = site.NewBrowser().Get("/").ClickImage("btnRus").ClickImage("btnDecline");
        Assert.EndsWith("/Default.aspx", browser.Redirect);
        Assert.Contains("btnRus", browser.Html);
        Assert.DoesNotContain("txtEULA", browser.Html);
    }

    [Theory]
    [InlineData("btnToolRecommendation", "/ToolRecommed.aspx")]
    [InlineData("btnMillThreadInfo", "/MillThreadInfo.aspx")]
    [InlineData("btnAbout", "/AboutTalrodex.aspx")]
    [InlineData("btnToolSearch", "/cutSearch.aspx")]
    public void MainMenuButtonsRedirectToTheirPages(string button, string page)
    {
        // The test opens MainMenu.aspx directly, without first passing the terms.
        var browser = site.NewBrowser().Get("MainMenu.aspx").ClickImage(button);
        Assert.EndsWith(page, browser.Redirect);
    }

    [Fact]
    public void TechnicalSupportShowsItsTextContactLinkAndHelp()
    {
        var browser = site.NewBrowser().Get("TechnicalSupport.aspx");
        Assert.StartsWith("For technical support", browser.Text("lblTech"));
        Assert.Contains("Contact information", browser.Text("LinkID"));
        // The help text is in an attribute, so the raw HTML is matched; the pattern allows any
        // prefix before "btnHelp" in the id.
        Assert.Matches("id=\"[^\"]*btnHelp\"[^>]*help_text=\"Technical support", browser.Html);
    }
}
