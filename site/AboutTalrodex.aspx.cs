/*
 * Page code that sets the master page's help key and background on load, and on an image-button
 * click stores a session flag before redirecting to MillThreadInfo.aspx.
 */
using System;
using System.Web;
using System.Web.Profile;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;


/// <summary>
/// Summary description for AboutLornedor
/// </summary>
public class AboutLornedor : System.Web.UI.Page, IRequiresSessionState
{
    protected Label lblAbout;
    protected Panel pan1;
    protected ImageButton btnThreadInfo;

    /// <summary>
    /// The cast throws InvalidCastException if the context profile is not a DefaultProfile.
    /// </summary>
    protected DefaultProfile Profile { get { return (DefaultProfile)Context.Profile; } }
    protected HttpApplication ApplicationInstance { get { return Context.ApplicationInstance; } }

    #region Events

    protected void Page_Load(object sender, EventArgs e)
    {
        ((CNCMaster)Master).SetHelpKey("frmAbout");
        ((CNCMaster)Master).MainContentBackground = "Graphics_Data/graphic/in_about.jpg";

        Utilities.ApplyImageHover(btnThreadInfo);
    }
    #endregion



    #region logic

    protected void btnThreadInfo_Click(object sender, ImageClickEventArgs e)
    {
        // Stored before Response.Redirect, because Redirect(url) ends the response and code placed
        // after it would not run.
        Session["btnMillThreadInformation"] = 1;
        Response.Redirect("MillThreadInfo.aspx");
    }

    #endregion
}
