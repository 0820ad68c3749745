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
using Utilities;

/// <summary>
/// First page of the catalogue: shows twelve language buttons, then the usage terms in the chosen
/// language with continue and decline buttons.
/// </summary>
public class LanguageChoose : System.Web.UI.UserControl
{
    private bool isCPT_Mode;
    protected System.Web.UI.WebControls.Label lblGGG;
    protected System.Web.UI.WebControls.Label lblWelcomeTitle;
    protected System.Web.UI.WebControls.Label lblInsructions;
    protected System.Web.UI.WebControls.ImageButton btnEng;
    protected System.Web.UI.WebControls.ImageButton btnRus;
    protected System.Web.UI.WebControls.ImageButton btnKor;
    protected System.Web.UI.WebControls.ImageButton btnPor;
    protected System.Web.UI.WebControls.ImageButton btnGer;
    protected System.Web.UI.WebControls.ImageButton btnJap;
    protected System.Web.UI.WebControls.ImageButton btnIta;
    protected System.Web.UI.WebControls.ImageButton btnSpa;
    protected System.Web.UI.WebControls.ImageButton btnChi;
    protected System.Web.UI.WebControls.ImageButton btnFre;
    protected System.Web.UI.WebControls.ImageButton btnPol;
    protected System.Web.UI.WebControls.ImageButton btnTur;
    protected System.Web.UI.WebControls.Panel pnlChooseLanguage;
    protected System.Web.UI.WebControls.TextBox txtEULA;
    protected System.Web.UI.WebControls.ImageButton btnDecline;
    protected System.Web.UI.WebControls.ImageButton btnContinue;
    protected System.Web.UI.HtmlControls.HtmlGenericControl offlineVersion;
    protected System.Web.UI.WebControls.Label lblCreator;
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
        // Only the exact string "true" hides the offline-version block; a missing key or other
        // casing leaves it shown.
        if (ConfigurationManager.AppSettings["Standalone"] == "true")
        {
            offlineVersion.Visible = false;
        }
        ((CNCMaster)Page.Master).HideFooter();
        #region Apply image hover
        Utilities.Utilities.ApplyImageHover(this.btnEng);
        Utilities.Utilities.ApplyImageHover(this.btnRus);
        Utilities.Utilities.ApplyImageHover(this.btnKor);
        Utilities.Utilities.ApplyImageHover(this.btnPor);
        Utilities.Utilities.ApplyImageHover(this.btnGer);
        Utilities.Utilities.ApplyImageHover(this.btnJap);
        Utilities.Utilities.ApplyImageHover(this.btnIta);
        Utilities.Utilities.ApplyImageHover(this.btnSpa);
        Utilities.Utilities.ApplyImageHover(this.btnChi);
        Utilities.Utilities.ApplyImageHover(this.btnFre);
        Utilities.Utilities.ApplyImageHover(this.btnPol);
        Utilities.Utilities.ApplyImageHover(this.btnTur);
        Utilities.Utilities.ApplyImageHover(this.btnDecline);
        Utilities.Utilities.ApplyImageHover(this.btnContinue); 
        #endregion
        lblWelcomeTitle.Text = Utilities.Utilities.GetLanguageText("WelcomeMessage");
        lblInsructions.Text = Utilities.Utilities.GetLanguageText("LangChoose");
        // Passed on every load, so the mode set by the host page before Page_Load is what takes
        // effect.
        Utilities.Utilities.SetCPT_Mode(this.IsCPT_Mode);

        lblCreator.Text = Utilities.Utilities.GetLanguageText("creator");
    }
    protected void btn_click(object sender,
           System.Web.UI.ImageClickEventArgs e)
    {
        if ((sender is ImageButton))
        {
            // Defaults to English, so a button whose ID is not listed below still applies English.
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
            // Applying the language first lets the terms text below be read from the session
            // settings in that language.
            Utilities.Utilities.ApplyChosenLanguage(selectedLanguage);
            lblWelcomeTitle.Text = Utilities.Utilities.GetLanguageText("WelcomeMessage");            
        }
        // When no settings are in session, the terms stay hidden and the language panel stays
        // visible.
        Settings lang = (Settings)Session["lang"];
        if (lang != null)
        {
            txtEULA.Visible = true;
            txtEULA.Text = "";
            // Throws if either text key is absent from the settings.
            string alertMSG = lang.Items["ALERTTEXT1"].ToString();
            alertMSG += Environment.NewLine;
            alertMSG += lang.Items["ALERTTEXT2"].ToString();
            // Splitting on both CR and LF with empty entries removed drops blank lines, so
            // paragraphs are rebuilt with exactly one blank line between them.
            string[] lines = alertMSG.Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < lines.Length; i++)
            {
                // Lines of four characters or fewer are dropped, e.g. a leftover "  " or "--"
                // between paragraphs.
                if (lines[i].Length > 4)
                {
                    txtEULA.Text += lines[i].ToString().Trim() + Environment.NewLine + Environment.NewLine;
                }
            }
            // Removes the trailing double newline left after the last paragraph.
            txtEULA.Text = txtEULA.Text.Trim();
            btnContinue.Visible = true;
            btnDecline.Visible = true;
            pnlChooseLanguage.Visible = false;
        }
    }

    protected void btnContinue_Click(object sender, EventArgs e)
    {
        Response.Redirect("MainMenu.aspx");
    }
    protected void btnDecline_Click(object sender, EventArgs e)
    {
        // Declining goes back to the language choice page rather than on to the main menu.
        string url = Utilities.Utilities.GetLanguageChoosePage();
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
