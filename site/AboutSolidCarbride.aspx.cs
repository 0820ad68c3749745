/*
 * Sets up this page on the shared CNCMaster master page: help key, background image and a history
 * link back to MillThreadInfo.aspx. The image button hands off to ToolAnimation.aspx through
 * session state.
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using myLornedorClassLibrary.Tools;
using System.Data.Odbc;
using System.Web.Configuration;

public partial class AboutSolidCarbride : System.Web.UI.Page
{
    

    #region Page_Load

    protected void Page_Load(object sender, EventArgs e)
    {
        (Master as CNCMaster).SetHelpKey("aboutSolidCarbride");
        (Master as CNCMaster).MainContentBackground = "Graphics_Data/graphic/In_millTreadSolid.jpg";
        (Master as CNCMaster).AddHistoryItem("Back to Mill Thread Info", "MillThreadInfo.aspx", null);

        Utilities.ApplyImageHover(this.btnAnimation);
    }
    #endregion

    #region btnAnimation_Click

    protected void btnAnimation_Click(object sender, ImageClickEventArgs e)
    {
        // ToolAnimation.aspx reads this code to pick MTB.swf and a link back here, then clears the
        // key. Redirect ends the response, so nothing after it runs.
        Session["AboutMovie"] = "MTB";
        Response.Redirect("ToolAnimation.aspx");
    }

    #endregion
}
