using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using Classes.Utilities;

public partial class MainMenu : System.Web.UI.Page
{

    #region Environment

    #region Environment scripts
    /// <summary>
    /// В mainmenu.aspx.cs добавил дерективу определения окружения в файле и, соотвественно, обернул весь java script в нем в нее.
    /// </summary>
    private void EnvrSelect()
    {
        #if TESTENVR        
            Response.Write(Classes.General.Functions.FileToString("AppCode/resx/ActionScriptChooser2.js"));

        #endif

        #if DEVENVR
            Logger.GetFileLog("DEV_ENVR defined. Script relations are being compiled.");
            Response.Write(Classes.General.Functions.FileToString("AppCode/resx/_ActionScriptChooser.js"));
        #endif

        #if PROD1ENVR
            Response.Write(Classes.General.Functions.FileToString("AppCode/resx/ActionScriptChooser2.js"));
        #endif

        #if PROD2ENVR
            Logger.GetFileLog("PROD_ENVR defined. Script relations are being compiled.");
            Response.Write(Classes.General.Functions.FileToString("AppCode/resx/ActionScriptChooser21.js"));
        #endif
    }
    #endregion
    #endregion
    protected void Page_Load(object sender, EventArgs e)
    {
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US");

        Logger.GetFileLog("Application envronment is being checked!");
        EnvrSelect();

        #region Layout scripts

        Response.Write(Classes.General.Functions.FileToString("AppCode/resx/iWeb.js"));
        Response.Write(Classes.General.Functions.FileToString("AppCode/resx/Layout/wb_functions.js"));
        Response.Write(Classes.General.Functions.FileToString("AppCode/resx/normalCookies.js"));
        Response.Write(Classes.General.Functions.FileToString("AppCode/resx/Layout/window.onerror.action.js"));
        Response.Write(Classes.General.Functions.FileToString("AppCode/resx/Layout/layout.js"));
        #endregion

        // Keeps windows from opening multiple times 
        #region Session reset
        if (!IsPostBack)
        {
            Session["AddedMachine"] = "";
            Session["QuoteOptions"] = null;
            Session["AddedQuote"] = "";

            // Make sure and clear out the traffic counter
            Session["currPage"] = "";

            // Reset the language. 
            Session["Localization"] = "EN_US";

            #region Cookies
            string Site;

            //Reset our EULA Acceptance
            CookieDataServer.setCookie("EULAAccepted", "Accept", "0", 2);

            //set our top menu Banner
            CookieDataServer.setCookie("DownloadVersion", "Site", "version10_11", 1);

            Site = CookieDataServer.getCookie("TopBanner", "Site");
            if (Site == "1")
            { 
                // set it to hide
                CookieDataServer.setCookie("TopBanner", "Site", "0", 1);
            }
            else
            { //set it to show
                CookieDataServer.setCookie("TopBanner", "Site", "1", 1);
            }
            #endregion
        }
        #endregion
    }

    protected void btnToolRecommendation_click(object sender, EventArgs e)
    {
        Session["currPage"] = "Main";

        Response.Redirect("ToolRecommed.aspx");
    }

    protected void btnMillThreadInfo_click(object sender, EventArgs e)
    {
        Session["currPage"] = "Main";
        CookieDataServer.setCookie("MachineSetUp", "optionalColumns", "0", 14);
        Session["showOptional"] = false;

        Response.Redirect("MillThreadInfo.aspx");
    }

    protected void btnAbout_click(object sender, EventArgs e)
    {
        Response.Redirect("AboutTalrodex.aspx");
    }

    protected void btnToolSearch_click(object sender, EventArgs e)
    {
        Session["Theater"] = "CS";
        Session["currPage"] = "Main";

        Response.Redirect("cutSearch.aspx");
    }
}
