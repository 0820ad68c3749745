/*
 * Sets up this page on the CNCMaster master page, with a history link back to MillThreadInfo.aspx.
 * Its two image buttons each store a different animation code in Session["AboutMovie"] and
 * redirect to ToolAnimation.aspx.
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;

public partial class AboutToolHolders : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        (Master as CNCMaster).SetHelpKey("aboutToolHolders");
        (Master as CNCMaster).MainContentBackground = "Graphics_Data/graphic/In_tool.jpg";
        (Master as CNCMaster).AddHistoryItem("Back to Mill Thread Info", "MillThreadInfo.aspx", null);

        Utilities.ApplyImageHover(this.btnAnimation);
        Utilities.ApplyImageHover(this.btnAnimationHolder);
    }

    #region btnAnimation_Click

    protected void btnAnimation_Click(object sender, ImageClickEventArgs e)
    {
        // SLE selects SLE.swf in ToolAnimation.aspx.
        Session["AboutMovie"] = "SLE";
        Response.Redirect("ToolAnimation.aspx");
    }

    protected void btnAnimationHolder_Click(object sender, ImageClickEventArgs e)
    {
        // SR selects SR.swf there. Both SR and SLE give the same history link back to this page.
        Session["AboutMovie"] = "SR";
        Response.Redirect("ToolAnimation.aspx");
    }
    #endregion
}
