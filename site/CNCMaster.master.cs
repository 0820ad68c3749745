using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

/// <summary>
/// Master page of every page: the history (back) links, the help button, the main content with
/// its background and the footer. Labels that carry a settings_key attribute show that key's
/// text in the chosen language; controls that carry an sk attribute get that key's help text.
/// </summary>
public partial class CNCMaster : System.Web.UI.MasterPage
{
    /// <summary>
    /// The background image of the main content, as a URL relative to the site root.
    /// </summary>
    public string MainContentBackground
    {
        get { return pnlMainContent.Style["background-image"]; }
        set { pnlMainContent.Style["background-image"] = "url('" + ResolveUrl("~/" + value) + "')"; }
    }

    /// <summary>
    /// Sets the help text key that the help button shows.
    /// </summary>
    public void SetHelpKey(string key)
    {
        btnHelp.Attributes["sk"] = key;
    }

    public void AddHistoryItem(string text, string url)
    {
        AddHistoryItem(text, url, null);
    }

    /// <summary>
    /// Adds a back link to the history bar.
    /// </summary>
    public void AddHistoryItem(string text, string url, string toolTip)
    {
        HyperLink lnkHistory = new HyperLink();
        lnkHistory.Text = String.IsNullOrEmpty(text) ? "Back" : text;
        lnkHistory.NavigateUrl = url;
        lnkHistory.ToolTip = toolTip;
        lnkHistory.CssClass = "history";
        phHistory.Controls.Add(lnkHistory);
    }

    /// <summary>
    /// Sends the user back to the start page when the session does not hold the value.
    /// </summary>
    public void CheckRequiredSession(string key)
    {
        if (Session[key] == null)
        {
            Response.Redirect(Utilities.GetLanguageChoosePage());
        }
    }

    public void HideFooter()
    {
        pnlFooter.Visible = false;
    }

    /// <summary>
    /// Adds a hidden field beside the form's text field, so that Enter in that field does not
    /// submit the form by itself.
    /// </summary>
    public void AddDummyField(string fieldId)
    {
        phDummyFields.Controls.Add(new LiteralControl("<input type=\"text\" id=\"dummy_" + fieldId + "\" style=\"display:none\" />"));
    }

    protected void Page_PreRender(object sender, EventArgs e)
    {
        ApplyLanguageTexts(Page);
    }

    private void ApplyLanguageTexts(Control parent)
    {
        foreach (Control ctrl in parent.Controls)
        {
            WebControl webCtrl = ctrl as WebControl;
            if (webCtrl != null)
            {
                string key = webCtrl.Attributes["settings_key"];
                if (!String.IsNullOrEmpty(key) && webCtrl is Label)
                    ((Label)webCtrl).Text = Utilities.GetLanguageText(key);
                key = webCtrl.Attributes["sk"];
                if (!String.IsNullOrEmpty(key))
                    webCtrl.Attributes["help_text"] = Utilities.GetLanguageText(key);
            }
            ApplyLanguageTexts(ctrl);
        }
    }
}
