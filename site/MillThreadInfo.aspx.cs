/*
 * Hub page linking four detail pages through image buttons, each of which simply redirects. It
 * shows a link back to AboutTalrodex.aspx only when another page has set a one-shot session flag
 * before this request. The page then consumes that flag.
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class MillThreadInfo : System.Web.UI.Page
{
    #region Page_Load
    protected void Page_Load(object sender, EventArgs e)
    {
        // The link back to AboutTalrodex appears only when the flag is set before this page is
        // requested.
        if (Session["btnMillThreadInformation"] != null)
        {
            (Master as CNCMaster).AddHistoryItem("Back to About Lornedor", "AboutTalrodex.aspx", null);
            // Clearing the flag means a reload or a later visit from elsewhere shows no back link,
            // unless the flag is set again.
            Session["btnMillThreadInformation"] = null;
        }
        (Master as CNCMaster).SetHelpKey("aboutMillThreadInfo");

        // Each of the four image buttons gets the same hover treatment.
        Utilities.ApplyImageHover(this.btnToolHolders);
        Utilities.ApplyImageHover(this.btnSpiralMillThread);
        Utilities.ApplyImageHover(this.btnSolidCarbide);
        Utilities.ApplyImageHover(this.btnMiniThread);
    }
    #endregion

    #region btnToolHolders_Click

    protected void btnToolHolders_Click(object sender, ImageClickEventArgs e)
    {
        Response.Redirect("AboutToolHolders.aspx");
    }
    #endregion

    #region btnSolidCarbide_Click

    protected void btnSolidCarbide_Click(object sender, ImageClickEventArgs e)
    {
        // The target keeps the page's own spelling, AboutSolidCarbride.aspx, and must match that
        // file name.
        Response.Redirect("AboutSolidCarbride.aspx");
    }
    #endregion

    #region btnMiniThread_Click

    protected void btnMiniThread_Click(object sender, ImageClickEventArgs e)
    {
        Response.Redirect("AboutMiniMill.aspx");
    }
    #endregion

    #region btnSpiralMillThread_Click

    protected void btnSpiralMillThread_Click(object sender, ImageClickEventArgs e)
    {
        Response.Redirect("AboutSpiralMill.aspx");
    }
    #endregion
}
