using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace Classes.Utilities
{
    /// <summary>
    /// Writes the application's log lines to App_Data\Talrodex.log under the site root.
    /// </summary>
    public static class Logger
    {
        // Requests served at the same time write the file one after another.
        static readonly object fileLock = new object();

        public static void GetFileLog(string message)
        {
            string folder = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data");
            Directory.CreateDirectory(folder);
            lock (fileLock)
                File.AppendAllText(Path.Combine(folder, "Talrodex.log"), DateTime.Now.ToString("s") + " " + message + Environment.NewLine);
        }
    }
}

namespace Classes.General
{
    public static class Functions
    {
        /// <summary>
        /// The text of a file under the site root, given by its relative path.
        /// </summary>
        public static string FileToString(string relativePath)
        {
            return File.ReadAllText(Path.Combine(HttpRuntime.AppDomainAppPath, relativePath));
        }
    }
}

/// <summary>
/// Prints a control: renders it alone on a page that opens the browser's print dialog.
/// </summary>
public static class PrintHelper
{
    public static void PrintWebControl(Control ctrl)
    {
        StringWriter stringWrite = new StringWriter();
        HtmlTextWriter htmlWrite = new HtmlTextWriter(stringWrite);
        Page pg = new Page();
        pg.EnableEventValidation = false;
        HtmlForm frm = new HtmlForm();
        pg.Controls.Add(frm);
        frm.Controls.Add(ctrl);
        pg.DesignerInitialize();
        pg.RenderControl(htmlWrite);
        HttpResponse response = HttpContext.Current.Response;
        response.Clear();
        response.Write(stringWrite.ToString());
        response.Write("<script type=\"text/javascript\">window.onload = function () { window.print(); };</script>");
        response.End();
    }
}
