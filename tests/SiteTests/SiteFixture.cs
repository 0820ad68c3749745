using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

/// <summary>
/// Starts the site with start-site.sh on free loopback ports for the tests of the "site"
/// collection, and stops it after them.
/// </summary>
public sealed class SiteFixture : IDisposable
{
    public readonly string BaseUrl;
    readonly string root, runDir;
    readonly int sitePort, fcgiPort;

    public SiteFixture()
    {
        root = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(root, "start-site.sh")))
            root = Path.GetDirectoryName(root.TrimEnd('/'));
        sitePort = FreePort();
        fcgiPort = FreePort();
        runDir = Path.Combine(Path.GetTempPath(), "talrodex-test-" + sitePort);
        Script("");
        BaseUrl = "http://127.0.0.1:" + sitePort + "/";
        // The first request compiles the markup; wait for the start page (nginx answers 502 until
        // fastcgi-mono-server4 listens).
        for (int i = 0; i < 120; i++)
        {
            try
            {
                if (new Browser(BaseUrl).Get("Default.aspx").Html.Contains("__VIEWSTATE")) return;
            }
            catch (Exception) { }
            Thread.Sleep(1000);
        }
        throw new Exception("The site did not start: " + File.ReadAllText(Path.Combine(runDir, "fastcgi.log")));
    }

    void Script(string argument)
    {
        var info = new ProcessStartInfo("bash", "start-site.sh " + argument) { WorkingDirectory = root, UseShellExecute = false };
        info.EnvironmentVariables["SITE_PORT"] = sitePort.ToString();
        info.EnvironmentVariables["FCGI_PORT"] = fcgiPort.ToString();
        info.EnvironmentVariables["SITE_RUN_DIR"] = runDir;
        Process.Start(info).WaitForExit();
    }

    static int FreePort()
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    public Browser NewBrowser() { return new Browser(BaseUrl); }

    /// <summary>
    /// From the main menu: the recommendation of an ISO 1.5 internal thread of the diameter and
    /// length, then the mm catalogue with the family chosen and its first tool selected.
    /// </summary>
    public Browser CatalogueTool(string diameter, string length, string family)
    {
        var b = NewBrowser().Get("MainMenu.aspx").ClickImage("btnToolRecommendation");
        b.Change("cmbThread", "1").Change("cmbTPI", "1.5").Change("cmbInEx", "IN");
        b.ClickImage("btnCatalog", "txtDiameter", diameter, "txtLength", length).ClickImage("btnMM");
        b.Change("cmbToolFamilies", family);
        return b.Post("__EVENTTARGET", "ctl00$MainContent$dgToolsMm", "__EVENTARGUMENT", "Select$0");
    }

    public void Dispose() { Script("stop"); }
}

[CollectionDefinition("site")]
public class SiteCollection : ICollectionFixture<SiteFixture> { }
