/*
 * Page code for the mini mill info: it sets the help key and a back link on the master page, then
 * stores the movie choice in session and redirects to the animation page.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class AboutMiniMill : System.Web.UI.Page
{
    #region Page_Load

    protected void Page_Load(object sender, EventArgs e)
    {
        (Master as CNCMaster).SetHelpKey("aboutMiniMill");
        (Master as CNCMaster).AddHistoryItem("Back to Mill Thread Info", "MillThreadInfo.aspx", null);

        Utilities.ApplyImageHover(this.btnAnimation);
    }
    #endregion

    #region btnAnimation_Click

    protected void btnAnimation_Click(object sender, ImageClickEventArgs e)
    {
        // The movie choice travels in session because the redirect URL carries no query string.
        Session["AboutMovie"] = "MTS";
        Response.Redirect("ToolAnimation.aspx");
    }

    #endregion
}
