/*
 * Plays a Flash animation chosen in one of two ways. If an About page left a code in
 * Session["AboutMovie"], that code picks both the movie and a matching history link, and the code
 * is then cleared. Otherwise, on first load, the movie comes from the family of the
 * UserThreadDetails in session. If there are no details, the user is sent to MainMenu.aspx. Both
 * paths build the same movie URL under the configured root folder and register a window.onload
 * script that calls RegisterFlashMovie from the included scripts.
 */
using System;
using System.Data.SqlClient;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using myLornedorClassLibrary.Tools;
using System.Data.Odbc;

public partial class ToolAnimation : System.Web.UI.Page
{
    #region Global Variables

    /// <summary>
    /// Loaded from Session["UserDetails"] only on the non-About, first-load path. getVideoPath
    /// relies on it being set first.
    /// </summary>
    public UserThreadDetails clsUserDetails;
    /// <summary>
    /// Movie file name. It is set by getVideoPath or aboutVideo and is null if no case matches.
    /// </summary>
    public string moviePath;
    #endregion

    #region Page_Load
    protected void Page_Load(object sender, EventArgs e)
    {
        (Master as CNCMaster).SetHelpKey("A3DAnimFromFromCatalog");
        Page.ClientScript.RegisterClientScriptInclude("main", "Talrodex.js");
        Page.ClientScript.RegisterClientScriptInclude("swfobject", "swfobject.js");

        // The About path runs on postbacks too. The catalog path below runs only on the first
        // request and registers no movie on a postback.
        if (Session["AboutMovie"] != null)
        {
            switch (Convert.ToString(Session["AboutMovie"]))
            {
                case "SLE":
                case "SR":
                    ((CNCMaster)Master).AddHistoryItem("Back to About Tool Holders", "AboutToolHolders.aspx", null);
                    break;
                case "SRH":
                    ((CNCMaster)Master).AddHistoryItem("Back to About Spiral Mill", "AboutSpiralMill.aspx", null);
                    break;
                case "MTB":
                    ((CNCMaster)Master).AddHistoryItem("Back to About Solid Carbride", "AboutSolidCarbride.aspx", null);
                    break;
                case "MTS":
                    ((CNCMaster)Master).AddHistoryItem("Back to About Mini Mill", "AboutMiniMill.aspx", null);
                    break;
            }
            // aboutVideo reads Session["AboutMovie"] itself, so it must run before the key is
            // cleared on the next line.
            aboutVideo();
            Session["AboutMovie"] = null;
        }
        else
            if (IsPostBack == false)
            {
                clsUserDetails = (UserThreadDetails)Session["UserDetails"];
                if (clsUserDetails == null)
                {
                    // Passing true ends the response here, so getVideoPath never runs with null
                    // details.
                    Response.Redirect("MainMenu.aspx", true);
                }

                getVideoPath();

            }
    }
    #endregion

    public void getVideoPath()
    {
        // Maps the numeric FamilyId to a movie file. For ids 13 and 15, and any unlisted id,
        // moviePath stays null, and the URL then ends at the Movies/ folder.
        switch (clsUserDetails.FamilyId)
        {
            case 1:
                moviePath = "MTEC.swf";
                break;
            case 2:
                moviePath = "MTB.swf";
                break;
            case 3:
                moviePath = "MTS.swf";
                break;

            case 4:

                // The comparison is exact and case-sensitive. Any InEx other than "IN", including
                // null, picks the second movie.
                if (clsUserDetails.InEx == "IN")
                    moviePath = "SR.swf";
                else
                    moviePath = "MTSR_E.swf";

                break;
            case 5:
                moviePath = "MTECZ.swf";
                break;
            case 6:
                moviePath = "MTECE.swf";
                break;
            case 7:
                moviePath = "MTECSH.swf";
                break;
            case 8:
                moviePath = "MTI.swf";
                break;
            case 9:
                moviePath = "SRH.swf";
                break;
            case 10:
                moviePath = "SLE.swf";
                break;
            case 11:
                // Family 11 also splits on InEx, but into a different pair of files than family 4.
                if (clsUserDetails.InEx == "IN")
                    moviePath = "MTSR_IN.swf";
                else
                    moviePath = "MTSR_EXT.swf";
                break;
            case 12:
                moviePath = "MTECQ.swf";
                break;
            case 13:
                break;
            case 14:
                moviePath = "MTECH.swf";
                break;
            case 15:
                break;
            case 16:
                moviePath = "MTECD.swf";
                break;
            case 51:
                moviePath = "MM.swf";
                break;

        }

        // Example: with RootFolder set to /app/ and FamilyId 2, this gives
        // /app/Graphics_Data/Movies/MTB.swf. The root value is used as-is, so it needs its own
        // trailing slash.
        string swfPathLocal = String.Format("{0}Graphics_Data/Movies/{1}", ConfigurationManager.AppSettings["RootFolder"], moviePath);

        // The path is placed unescaped inside a JavaScript string literal. The fixed arguments are
        // width 350, height 260, element id MyFlashMovie, an empty value and a black background.
        var registerFlashMovieScript = "window.onload = function WindowLoad(event) {\t" +
                                            "RegisterFlashMovie(\"" + swfPathLocal + "\", 350, 260, \"MyFlashMovie\", \"\", \"black\");};";

        // The type plus the "flash_movie" key identify the block. aboutVideo uses the same key,
        // and only one of the two methods runs per request.
        Page.ClientScript.RegisterClientScriptBlock(GetType(), "flash_movie", registerFlashMovieScript, true);
    }

    public void aboutVideo()
    {
        // Same codes that Page_Load uses for history links, but this mapping also drives the file
        // name. An unmatched code leaves moviePath null.
        switch (Convert.ToString(Session["AboutMovie"]))
        {
            case "SR":
                moviePath = "SR.swf";
                break;
            case "SLE":
                moviePath = "SLE.swf";
                break;
            case "MTB":
                moviePath = "MTB.swf";
                break;
            case "MTS":
                moviePath = "MTS.swf";
                break;
            case "SRH":
                moviePath = "SRH.swf";
                break;
        }

        // Builds the URL the same way as getVideoPath, so both paths resolve movies from the one
        // configured folder.
        string swfPathLocal = String.Format("{0}Graphics_Data/Movies/{1}", ConfigurationManager.AppSettings["RootFolder"], moviePath);

        var registerFlashMovieScript = "window.onload = function WindowLoad(event) {\t" +
                                            "RegisterFlashMovie(\"" + swfPathLocal + "\", 350, 260, \"MyFlashMovie\", \"\", \"black\");};";

        Page.ClientScript.RegisterClientScriptBlock(GetType(), "flash_movie", registerFlashMovieScript, true);


    }

}
