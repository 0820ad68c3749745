/*
 * Language selection control. On each load it records a download version in session, hides the
 * offline link when the Standalone setting is "true", hides the master page footer, adds hover
 * images and fills its labels with localized text. A flag click maps the button ID to a Languages
 * value and applies it. If Session["lang"] then holds Settings, the control swaps the language
 * panel for the agreement text built from two entries, with Continue and Decline buttons. Continue
 * redirects to the main menu. Decline writes a cookie and redirects back to the language page.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.Profile;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using myLornedorClassLibrary.XMLSettings;

public partial class LanguageChoose : System.Web.UI.UserControl
{
    /// <summary>
    /// Passed to Utilities.SetCPT_Mode on every load.
    /// </summary>
    private bool isCPT_Mode;
    public bool IsCPT_Mode
    {
        get
        {
            return isCPT_Mode;
        }

        set
        {
            isCPT_Mode = value;
        }
    }
    protected void Page_Load(object sender, EventArgs e)
    {
        // Overwritten on every request, postbacks included.
        Session["DownloadVersion"] = "version08_07";
        // Exact, case-sensitive comparison, so "True" leaves the offline link visible.
        if (ConfigurationManager.AppSettings["Standalone"] == "true")
        {
            offlineVersion.Visible = false;
        }
        ((CNCMaster)Page.Master).HideFooter();
        #region Apply image hover
        Utilities.ApplyImageHover(this.btnEng);
        Utilities.ApplyImageHover(this.btnRus);
        Utilities.ApplyImageHover(this.btnKor);
        Utilities.ApplyImageHover(this.btnPor);
        Utilities.ApplyImageHover(this.btnGer);
        Utilities.ApplyImageHover(this.btnJap);
        Utilities.ApplyImageHover(this.btnIta);
        Utilities.ApplyImageHover(this.btnSpa);
        Utilities.ApplyImageHover(this.btnChi);
        Utilities.ApplyImageHover(this.btnFre);
        Utilities.ApplyImageHover(this.btnPol);
        Utilities.ApplyImageHover(this.btnTur);
        Utilities.ApplyImageHover(this.btnDecline);
        Utilities.ApplyImageHover(this.btnContinue); 
        #endregion
        lblWelcomeTitle.Text = Utilities.GetLanguageText("WelcomeMessage");
        lblInsructions.Text = Utilities.GetLanguageText("LangChoose");
        Utilities.SetCPT_Mode(this.IsCPT_Mode);

        lblCreator.Text = Utilities.GetLanguageText("creator");
    }
    protected void btn_click(object sender,
           System.Web.UI.ImageClickEventArgs e)
    {
        // Only image buttons choose a language; other senders skip straight to the agreement step
        // below.
        if ((sender is ImageButton))
        {
            // A button ID that matches no case keeps this default of ENGLISH.
            Languages selectedLanguage = Languages.ENGLISH;
            switch (((ImageButton)sender).ID)
            {
                case "btnEng":
                    selectedLanguage = Languages.ENGLISH;
                    break;
                case "btnKor":
                    selectedLanguage = Languages.KOREAN;
                    break;
                case "btnRus":
                    selectedLanguage = Languages.RUSSIAN;
                    break;
                case "btnPor":
                    selectedLanguage = Languages.PORTUGUESE;
                    break;
                case "btnGer":
                    selectedLanguage = Languages.GERMAN;
                    break;
                case "btnJap":
                    selectedLanguage = Languages.JAPANESE;
                    break;
                case "btnIta":
                    selectedLanguage = Languages.ITALIAN;
                    break;
                case "btnSpa":
                    selectedLanguage = Languages.SPANISH;
                    break;
                case "btnChi":
                    selectedLanguage = Languages.CHINESE;
                    break;
                case "btnFre":
                    selectedLanguage = Languages.FRENCH;
                    break;
                case "btnPol":
                    selectedLanguage = Languages.POLISH;
                    break;
                case "btnTur":
                    selectedLanguage = Languages.TURKISH;
                    break;                
            }
            Utilities.ApplyChosenLanguage(selectedLanguage);
            lblWelcomeTitle.Text = Utilities.GetLanguageText("WelcomeMessage");            
        }
        // Runs for every sender. The "as"-less cast throws if the session holds a type other than
        // Settings.
        Settings lang = (Settings)Session["lang"];
        if (lang != null)
        {
            txtEULA.Visible = true;
            txtEULA.Text = "";
            string alertMSG = lang.Items["ALERTTEXT1"].ToString();
            alertMSG += Environment.NewLine;
            alertMSG += lang.Items["ALERTTEXT2"].ToString();
            // Splitting on both '\r' and '\n' with RemoveEmptyEntries means a CRLF between lines
            // yields no empty entries: "A\r\nB" gives ["A","B"].
            string[] lines = alertMSG.Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < lines.Length; i++)
            {
                // Lines of four characters or fewer are dropped. Each kept line is trimmed and
                // followed by a blank line, and the final Trim removes the trailing line breaks.
                if (lines[i].Length > 4)
                {
                    txtEULA.Text += lines[i].Trim() + Environment.NewLine + Environment.NewLine;
                }
            }
            txtEULA.Text = txtEULA.Text.Trim();
            btnContinue.Visible = true;
            btnDecline.Visible = true;
            pnlChooseLanguage.Visible = false;
        }
    }

    protected void btnContinue_Click(object sender, EventArgs e)
    {
        // The single-argument Redirect ends the current response, so nothing after it on this
        // request runs.
        Response.Redirect("MainMenu.aspx");
    }
    protected void btnDecline_Click(object sender, EventArgs e)
    {
        // Writes the Options value DualCatalog:0 into the MachineQuote cookie through
        // CookieDataServer.
        CookieDataServer.setCookie("MachineQuote", "Options", "DualCatalog:0", 2);

        pnlChooseLanguage.Visible = true; //show our language panel
        txtEULA.Visible = false;
        lblWelcomeTitle.Visible = true;

        btnContinue.Visible = false;
        btnDecline.Visible = false;

        // The redirect ends this response, so the target page comes from Utilities rather than
        // from this postback.
        string url = Utilities.GetLanguageChoosePage();
        Response.Redirect(url);
    }
    #region AppBlock Properties

    /// <summary>
    /// A convenient wrapper for accessing the strongly typed Profile object. 
    /// </summary>
    protected DefaultProfile Profile
    {
        get
        {
            // Casts the request's profile to DefaultProfile; a profile of another type makes the
            // cast throw.
            return (DefaultProfile)base.Context.Profile;
        }
    }

    /// <summary>
    /// A convenient wrapper for accessing the ApplicationInstance.
    /// </summary>
    protected HttpApplication ApplicationInstance
    {
        get
        {
            return base.Context.ApplicationInstance;
        }
    }
    #endregion
}
