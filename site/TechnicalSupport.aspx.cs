/*
 * Shows a localized technical support text and offers a one-time link back to whatever page stored
 * its URL in Session["current_page"].
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using myLornedorClassLibrary.Tools;
using System.Data.Odbc;

public partial class TechnicalSupport : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        string currentPage = (string)Session["current_page"];
        if (!string.IsNullOrEmpty(currentPage))
        {
            (Master as CNCMaster).AddHistoryItem("Back to previous page", currentPage, null);
            // The key is removed once used, so the back link appears only on the first load after
            // the URL is stored.
            Session.Remove("current_page");
        }

        (Master as CNCMaster).SetHelpKey("TechSupportFromCatalog");
        lblTech.Text = Utilities.GetLanguageText("techSupport_TalrodexDetails");
    }
}
