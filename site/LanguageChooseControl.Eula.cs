using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.IO;

public partial class LanguageChoose : System.Web.UI.UserControl
{
    string m_sPath;

    // Resource texts of the usage terms; this code does not hold them.
    string EULAEn_txt = string.Empty;
    string EULARu_txt = string.Empty;
    string EULAPo_txt = string.Empty;
    string EULAGe_txt = string.Empty;
    string EULAIt_txt = string.Empty;
    string EULATu_txt = string.Empty;

    void downloadEULA()
    {
        // Any failure while caching the EULA texts is ignored, and the entries that were set
        // before the failure stay in the cache.
        try
        {
            // For efficiency
            HttpRuntime.Cache["CON_EULAEn_txt"] = EULAEn_txt.Replace("<br />", "");
            HttpRuntime.Cache["CON_EULARu_txt"] = EULARu_txt.Replace("<br />", "");
            HttpRuntime.Cache["CON_EULAPo_txt"] = EULAPo_txt.Replace("<br />", "");
            HttpRuntime.Cache["CON_EULAGe_txt"] = EULAGe_txt.Replace("<br />", "");
            HttpRuntime.Cache["CON_EULAIt_txt"] = EULAIt_txt.Replace("<br />", "");
            HttpRuntime.Cache["CON_EULATu_txt"] = EULATu_txt.Replace("<br />", "");
        }
        catch (Exception e)
        {
        }
    }

    public bool downloadLocalization()
    {
        string sPath;

        try
        {
            // MapPath resolves "./" against the current request's folder, not the folder of this
            // control.
            sPath = Server.MapPath("./Localization/mtslocalization_en.txt");
            TextReader tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_en"] = tr.ReadToEnd();
            tr.Close();

            sPath = Server.MapPath("./Localization/mtslocalization_ru.txt");
            tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_ru"] = tr.ReadToEnd();
            tr.Close();

            sPath = Server.MapPath("./Localization/mtslocalization_po.txt");
            tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_po"] = tr.ReadToEnd();
            tr.Close();

            sPath = Server.MapPath("./Localization/mtslocalization_ger.txt");
            tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_ger"] = tr.ReadToEnd();
            tr.Close();

            sPath = Server.MapPath("./Localization/mtslocalization_it.txt");
            tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_it"] = tr.ReadToEnd();
            tr.Close();

            sPath = Server.MapPath("./Localization/mtslocalization_tu.txt");
            tr = System.IO.File.OpenText(sPath);

            // For efficiency. 
            HttpRuntime.Cache["mtslocalization_tu"] = tr.ReadToEnd();
            tr.Close();

            return true;
        }
        catch (Exception e)
        {
            // After a failure the method still returns false below, so the caller stops.
            Classes.Utilities.Logger.GetFileLog("Couldn't load localization files.");
            Response.Write("<script language=\"javascript\">alert(\"We are sorry; localization files are not availabe. Please try later.\")</script>");
        }

        return false;
    }

	/// <summary>
	/// Handles every language button. It compares the sender with each button and uses the plain
	/// value 0 when no button matches.
	/// </summary>
	protected void btn_click(object sender, EventArgs e)
    {
        string    optionCookieText;
        int       positionOfEULA = 0;
        StreamReader readFile;

        if (sender == btnRus)
        {
            optionCookieText = "DualCatalogWithEula:1";
        }

        else if (sender == btnPor)
        {
            optionCookieText = "DualCatalogWithEula:2";
        }

        else if (sender == btnGer)
        {
            optionCookieText = "DualCatalogWithEula:3";
        }

        else if (sender == btnIta)
        {
            optionCookieText = "DualCatalogWithEula:4";
        }

        else if (sender == btnSpa)
        {
            optionCookieText = "DualCatalogWithEula:10"; // Added 26/07/2009.
        }

        else if (sender == btnTur)
        {
            optionCookieText = "DualCatalogWithEula:14"; // Added 31/07/2008. 
        }

        else
        {
            optionCookieText = "DualCatalogWithEula:0";
        }

        // So as not to download this each time users decline EULA. 

        if (!downloadLocalization())
            return;

        downloadEULA();

        // This is to store objects and user selectioned languge.
        if (offlineVersion.Visible == false)
        {
            // The cookie name depends on the offline mode, so online and offline choices are
            // stored separately.
            CookieDataServer.setCookie("Talrodex", "Site", optionCookieText, 1);

            // This is a relative path and relies on file being served  
            // from the same directory in which your ASPX page lives.    
            m_sPath = Server.MapPath("eula_en.txt");
        }

        else
        {
            CookieDataServer.setCookie("offlineSite", "Site", optionCookieText, 1);

            // This is a relative path and relies on file being served  
            // from the same directory in which your ASPX page lives.    

            m_sPath = Server.MapPath("Readmes/eula_en_offline.txt");
        }

        // Each language with its own terms text gets its own index, in the order of downloadEULA;
        // Spanish, which has none there, gets the English terms.
        positionOfEULA = sender == btnRus ? 1 :
                         sender == btnPor ? 2 :
                         sender == btnGer ? 3 :
                         sender == btnIta ? 4 :
                         sender == btnTur ? 5 : 0;

        showEULA(positionOfEULA);

        txtEULA.Visible    = true; //go ahead and show this field
        btnContinue.Visible = false; //hide the continue button until they agree
        btnDecline.Visible  = true; //show decline button

        pnlChooseLanguage.Visible = false; //hide language choosing panel
        lblWelcomeTitle.Visible   = false;

        return;
    }

    private void showEULA(int index)
    {
        // Maps the button index to the language's position: 0 becomes 1, 1 becomes 2, 2 becomes 3,
        // 3 becomes 4, 4 becomes 10 and anything above 4 becomes 14.
        int       positionOfEULA = (index == 0) ? 1 :
                                   (index == 1) ? 2 :
                                   (index == 2) ? 3 :
                                   (index == 3) ? 4 :
                                   (index == 4) ? 10 :
                                   14;

        string    Languages = DirectoryList(Server.MapPath("Readmes/"));
        string    englishPath = m_sPath;

        // Takes two characters at offset (positionOfEULA - 1) * 3: position 1 reads from 0,
        // position 3 reads from 6. The string must reach offset + 2, or Substring throws.
        string    i         = Languages.Substring((positionOfEULA - 1) * 3, 2);

        // Cuts the path down to a prefix ending in "_" so a language code can be appended, for
        // example "eula_en.txt" or "eula_en_offline.txt" becomes "eula_" and then
        // "eula_" + code + ".txt".
        if (m_sPath.Contains("eula_en"))
        {
            if (m_sPath.Contains(".txt"))
            {
                m_sPath = m_sPath.Substring(0, m_sPath.LastIndexOf("eula_en") + "eula_".Length);
            }
            else
            {
                m_sPath = m_sPath.Replace("_en", "_");
            }
        }
        else if (m_sPath.Contains("eula_ru"))
        {
            m_sPath = m_sPath.Replace("_ru.txt", "_");
        }
        else
        {
            m_sPath = m_sPath.Replace(".txt", "_");
        }

        // Without a terms file in the chosen language, the English one is shown.
        if (!File.Exists(m_sPath + i + ".txt"))
            m_sPath = englishPath;
        else
            m_sPath = m_sPath + i + ".txt"; 
        
        txtEULA.Text = File.ReadAllText(m_sPath);

        return;
    }

    private string DirectoryList(string sDir)
    {
        string[] Directorys;
        string   Directory;
        string   Language = "";

        // For Directorys array. 
        Directorys = System.IO.Directory.GetDirectories(sDir);

        // Every subfolder adds one three-character entry to the list.
        foreach (string dir in Directorys)
        {

            Directory = Path.GetFileName(dir);

            // Takes the first three characters of the subfolder's name; a name shorter than
            // three characters makes Substring throw.
            Language += Directory.Substring(0, 3);
        }

        if (Language.Length > 0)
            return Language;

        // Default EULA in English. 
        return "101";
    }
}
