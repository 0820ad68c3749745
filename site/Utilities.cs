using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using myLornedorClassLibrary.XMLSettings;

/// <summary>
/// Helpers shared by the pages: language texts, image hover, client scripts and value defaults.
/// </summary>
public static class Utilities
{
    /// <summary>
    /// Swaps the button's image for its "_O" variant while the mouse is over it ("_R" is the
    /// resting image).
    /// </summary>
    public static void ApplyImageHover(ImageButton btn)
    {
        btn.Attributes["onmouseover"] = "this.src=this.src.replace('_R.','_O.');";
        btn.Attributes["onmouseout"] = "this.src=this.src.replace('_O.','_R.');";
    }

    /// <summary>
    /// The text of the key in the chosen language (English until a language is chosen, and for a
    /// key the language does not hold); "" for a key that English does not hold either.
    /// </summary>
    public static string GetLanguageText(string key)
    {
        Settings lang = (Settings)HttpContext.Current.Session["lang"];
        if (lang == null)
        {
            ApplyChosenLanguage(Languages.ENGLISH);
            lang = (Settings)HttpContext.Current.Session["lang"];
        }
        if (lang.Items[key] == null)
        {
            if (english == null)
                english = new Settings(SettingsFile(Languages.ENGLISH));
            return Convert.ToString(english.Items[key]);
        }
        return Convert.ToString(lang.Items[key]);
    }

    private static Settings english;

    /// <summary>
    /// Loads the settings file of the language (Settings\LANGUAGE.xml under the site root) into
    /// the session.
    /// </summary>
    public static void ApplyChosenLanguage(Languages language)
    {
        HttpContext.Current.Session["lang"] = new Settings(SettingsFile(language));
        HttpContext.Current.Session["Language"] = language;
    }

    private static string SettingsFile(Languages language)
    {
        return HttpRuntime.AppDomainAppPath + "Settings/" + language.ToString() + ".xml";
    }

    /// <summary>
    /// The page where the user chooses the language (the start page).
    /// </summary>
    public static string GetLanguageChoosePage()
    {
        return "~/Default.aspx";
    }

    /// <summary>
    /// The connection string of the stand-alone version: the database under the site root.
    /// </summary>
    public static string GetSAConn()
    {
        return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + HttpRuntime.AppDomainAppPath + "DB\\Talrodex.mdb";
    }

    /// <summary>
    /// Keeps the CPT mode of the host page in the session.
    /// </summary>
    public static void SetCPT_Mode(bool isCPT_Mode)
    {
        HttpContext.Current.Session["CPT_Mode"] = isCPT_Mode;
    }

    public static string ToStringDef(object value, string defaultValue)
    {
        return (value == null || value is DBNull) ? defaultValue : value.ToString();
    }

    public static bool ToBooleanDef(object value, bool defaultValue)
    {
        bool result;
        if (value == null || value is DBNull)
            return defaultValue;
        if (value is bool)
            return (bool)value;
        if (bool.TryParse(value.ToString(), out result))
            return result;
        double number;
        return double.TryParse(value.ToString(), out number) ? number != 0 : defaultValue;
    }

    /// <summary>
    /// Runs the script when the page has loaded, after full and partial postbacks alike.
    /// </summary>
    public static void AddOnloadScript(Page page, string script, string key = null)
    {
        ScriptManager.RegisterStartupScript(page, typeof(Utilities), key ?? script, script, true);
    }

    /// <summary>
    /// Shows the message to the user in an alert box.
    /// </summary>
    public static void Show(string message)
    {
        AddOnloadScript((Page)HttpContext.Current.Handler, "alert(" + HttpUtility.JavaScriptStringEncode(message, true) + ");");
    }
}

/// <summary>
/// Message box of the pages: an alert shown when the page loads.
/// </summary>
public static class MessageBox
{
    public static void Show(string message)
    {
        Utilities.Show(message);
    }
}
