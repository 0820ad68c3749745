/*
 * Sets up this page on the CNCMaster master page, with a history link back to MillThreadInfo.aspx.
 * Its image button passes the code SRH to ToolAnimation.aspx through session state.
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class AboutSpiralMill : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        (Master as CNCMaster).SetHelpKey("aboutSpiralMill");
        (Master as CNCMaster).MainContentBackground = "Graphics_Data/graphic/in_SpiralMilThread.jpg";
        (Master as CNCMaster).AddHistoryItem("Back to Mill Thread Info", "MillThreadInfo.aspx", null);

        Utilities.ApplyImageHover(this.btnAnimation);
    }

    #region btnAnimation_Click

    protected void btnAnimation_Click(object sender, ImageClickEventArgs e)
    {
        // ToolAnimation.aspx maps SRH to SRH.swf and adds a link back to this page.
        Session["AboutMovie"] = "SRH";
        Response.Redirect("ToolAnimation.aspx");
    }
    #endregion
}
