using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>
/// CNC post processor (CNCPost.aspx): the cutting data of a catalogue tool, the unit switch and
/// Next. Expected values are worked out here from the sample rows of site/DB/Talrodex.sql.
/// </summary>
[Collection("site")]
public class CncPostTests
{
    readonly SiteFixture site;
    public CncPostTests(SiteFixture site) { this.site = site; }

    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    // The thread chosen in the tool recommendation: ISO, pitch 1.5 mm, diameter 20 mm, length
    // 12 mm, internal. The first tools of families MT (1) and SR (4) for it:
    const double Pitch = 1.5, ThreadOD = 20, Length = 12;
    const string Solid = "MT 0760 C15 1.5 ISO", Holder = "SR 0016 C16 14 030";

    /// <summary>One row of the sample database (the .sql file run by sqlite3 in memory).</summary>
    static double[] Row(string sql)
    {
        string root = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(root, "start-site.sh")))
            root = Path.GetDirectoryName(root.TrimEnd('/'));
        var info = new ProcessStartInfo("sqlite3", ":memory: \".read site/DB/Talrodex.sql\" \"" + sql + "\"")
            { WorkingDirectory = root, UseShellExecute = false, RedirectStandardOutput = true };
        using (var process = Process.Start(info))
        {
            string line = process.StandardOutput.ReadToEnd().Trim();
            process.WaitForExit();
            return line.Split('|').Select(v => double.Parse(v, Inv)).ToArray();
        }
    }

    static double Num(Browser b, string id) { return double.Parse(b.Value(id), Inv); }

    /// <summary>The box shows the expected number (to 6 places).</summary>
    static void Shown(double expected, Browser b, string id) { Assert.Equal(expected, Num(b, id), 6); }

    static double CycleTime(Browser b)
    {
        return double.Parse(Regex.Match(b.Html, "id=\"spnCycleTime\">([^<]*)<").Groups[1].Value, Inv);
    }

    /// <summary>Vc of the code for machinability value 1..10 over the range (min, max).</summary>
    static double Vc(double min, double max, int machinability)
    {
        int index = machinability - 1;
        double half = (max - min) / 2;
        if (machinability == 1) return min;
        if (machinability == 10) return max;
        if (machinability <= 5) return min + index * ((max - min) / 8);
        return min + half + (index - 4) * (((max - min) - half) / 5);
    }

    static double N(double vc, double diameter)
    {
        return Math.Round(Math.Round(vc * 1000 / (Math.PI * diameter), 1), 0);
    }

    /// <summary>The catalogue's first tool of the family for the thread, then CNC - Post Processor.</summary>
    Browser Open(string family)
    {
        var b = site.CatalogueTool(ThreadOD.ToString(Inv), Length.ToString(Inv), family);
        return b.ClickImage("btnPostProcessor");
    }

    [Fact]
    public void WithoutUserDetailsGoesBackToStartPage()
    {
        var b = site.NewBrowser().Get("CNCPost.aspx");
        Assert.EndsWith("/Default.aspx", b.Redirect);
    }

    [Fact]
    public void SolidToolMaterialGivesCuttingDataInMmAndInch()
    {
        var b = Open("1");
        Assert.Equal(Solid, b.Value("txtOrderCode"));
        Assert.Equal("", b.Value("txtCD_Vc"));

        b.Change("cmbMaterialG", "1");
        var tool = Row("SELECT Tools_DD, Tools_kd, Tools_NoOfFlutes FROM Tools WHERE Tools_OrderingCode='" + Solid + "'");
        int dd = (int)Math.Floor(tool[0]);
        var speed = Row("SELECT Vc_Min, Vc_Max, FzMax" + dd + " FROM CarbideGradesANDspeedSelection WHERE Family_Id=1 AND Materials_Id=1");
        double fz = Length < dd ? Math.Round(speed[2], 3) : Math.Round(Math.Round(speed[2], 3) * dd * tool[1] / Length, 3);
        double vc = Vc(speed[0], speed[1], 5), n = N(vc, tool[0]), vf = Math.Round(n * tool[2] * fz, 0);
        Shown(vc, b, "txtCD_Vc");
        Shown(fz, b, "txtCD_Fz");
        Shown(n, b, "txtCD_N");
        Shown(vf, b, "txtCD_Vf");
        // One entry for this family: pi * 1.24 * thread diameter / Vf.
        Assert.Equal(Math.Round(3.8955748904513436 * ThreadOD / vf, 2), CycleTime(b), 6);

        b.Change("rdbMmInch", "inch");
        Shown(Math.Round(vc * 3.2808, 2), b, "txtCD_Vc");
        Assert.Equal(Math.Round(fz / 25.4, 5).ToString("0.00000", Inv), b.Value("txtCD_Fz"));
        Shown(Math.Round(vf / 25.4, 3), b, "txtCD_Vf");
        Assert.Equal("ft/min", b.Text("lblftMin"));
        Assert.DoesNotContain("lblmMin", b.Html);

        // Back to mm from the values shown in inch.
        double vcInch = Num(b, "txtCD_Vc"), fzInch = Num(b, "txtCD_Fz"), vfInch = Num(b, "txtCD_Vf");
        b.Change("rdbMmInch", "mm");
        Shown(Math.Round(vcInch / 3.2808, 0), b, "txtCD_Vc");
        Shown(Math.Round(fzInch * 25.4, 3), b, "txtCD_Fz");
        Shown(Math.Round(vfInch * 25.4, 0), b, "txtCD_Vf");
        Assert.Equal("m/min", b.Text("lblmMin"));

        // Another material while in inch: the data come back in mm, and so do the units.
        b.Change("rdbMmInch", "inch").Change("cmbMaterialG", "5");
        Assert.Equal("mm", b.Value("rdbMmInch"));
        Assert.Equal("m/min", b.Text("lblmMin"));
    }

    /// <summary>Vc (m/min) is shown in ft/min; N and Vf follow from the inch values shown.</summary>
    static void InchData(Browser b, double vc, double diameter, double teeth)
    {
        Shown(Math.Round(vc * 3.2808, 2), b, "txtCD_Vc");
        double n = N(Num(b, "txtCD_Vc") / 3.2808, diameter);
        Shown(n, b, "txtCD_N");
        Shown(Math.Round(n * teeth * Num(b, "txtCD_Fz"), 3), b, "txtCD_Vf");
        Assert.Equal("ft/min", b.Text("lblftMin"));
    }

    [Fact]
    public void GradeOrMachinabilityChangedInInchKeepsInchData()
    {
        // Grade IC928 on the MT tool: 88% of the table Vc.
        var b = Open("1");
        b.Change("cmbMaterialG", "1").Change("rdbMmInch", "inch").Change("cmbMT", "5");
        var tool = Row("SELECT Tools_DD, Tools_NoOfFlutes FROM Tools WHERE Tools_OrderingCode='" + Solid + "'");
        var speed = Row("SELECT Vc_Min, Vc_Max FROM CarbideGradesANDspeedSelection WHERE Family_Id=1 AND Materials_Id=1");
        InchData(b, Vc(speed[0], speed[1], 5) * 0.88, tool[0], tool[1]);

        // Machinability 10 on the SR holder: the top Vc and the fz of level 10, in inch.
        b = Open("4");
        b.Change("cmbMaterialG", "1").Change("rdbMmInch", "inch").Change("cmbMachinability", "10");
        var holder = Row("SELECT MillToolsHolder_D, MillToolsHolder_NoOfInserts FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode='" + Holder + "'");
        speed = Row("SELECT Vc_Min, Vc_Max FROM CarbideGradesANDspeedSelection WHERE Family_Id=4 AND Materials_Id=1");
        double fz = Row("SELECT Mach10 FROM MachinabilityEx WHERE id=1")[0];
        Assert.Equal(Math.Round(fz / 25.4, 5).ToString("0.00000", Inv), b.Value("txtCD_Fz"));
        InchData(b, speed[1], holder[0], holder[1]);
    }

    [Fact]
    public void HolderWithoutInsertForTheThreadOpens()
    {
        // NPS 1/2 internal: the inch SR holder is listed for its INEX NPS insert, which the post
        // processor's insert query (IN only for NPS on SR) does not match.
        var b = site.NewBrowser().Get("MainMenu.aspx").ClickImage("btnToolRecommendation");
        b.Change("cmbThread", "8").Change("cmbSize", "0.5").Change("cmbInEx", "IN").ClickImage("btnCatalog").ClickImage("btnInch");
        b.Post("__EVENTTARGET", "ctl00$MainContent$dgToolsInch", "__EVENTARGUMENT", "Select$0").ClickImage("btnPostProcessor");
        Assert.Equal("SR 0500 C500 14 125", b.Value("txtOrderCode"));
        Assert.True(Num(b.Change("cmbMaterialG", "1"), "txtCD_Vf") > 0);
    }

    [Fact]
    public void SpindleSpeedOver12000IsWarned()
    {
        var b = Open("1");
        b.Change("cmbMaterialG", "1");
        Assert.DoesNotContain("12000 rpm", b.Html);
        // Aluminium: Vc high enough for this small diameter to pass 12000 rpm.
        b.Change("cmbMaterialG", "8");
        Assert.True(Num(b, "txtCD_N") > 12000);
        Assert.Contains("alert('The spindle speed is above 12000 rpm", b.Html);
    }

    [Fact]
    public void HolderToolMachinabilityMovesVcAndNextStoresTheDetails()
    {
        var b = Open("4");
        Assert.Equal(Holder, b.Value("txtOrderCode"));
        b.Change("cmbMaterialG", "1");
        var holder = Row("SELECT MillToolsHolder_D, MillToolsHolder_NoOfInserts, MillToolsHolder_A FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode='" + Holder + "'");
        var speed = Row("SELECT Vc_Min, Vc_Max FROM CarbideGradesANDspeedSelection WHERE Family_Id=4 AND Materials_Id=1");
        var mach = Row("SELECT * FROM MachinabilityEx WHERE id=1");
        double z = Row("SELECT MillToolsInserts_Z FROM MillToolsInserts WHERE MillToolsInserts_A=" + holder[2]
            + " AND MillToolsInserts_Pitch=" + Pitch.ToString(Inv) + " AND MillToolsInserts_ThreadProfile_Id=1 AND MillToolsInserts_In_Ex IN ('IN','INEX')")[0];
        double vc = Vc(speed[0], speed[1], 5), fz = mach[5], n = N(vc, holder[0]), vf = Math.Round(n * holder[1] * fz, 0);
        Shown(vc, b, "txtCD_Vc");
        Shown(fz, b, "txtCD_Fz");
        Shown(n, b, "txtCD_N");
        Shown(vf, b, "txtCD_Vf");
        double entries = Math.Max(1, Math.Ceiling(Length / (Pitch * z)));
        Assert.Equal(Math.Round(3.8955748904513436 * ThreadOD * entries / vf, 2), CycleTime(b), 6);

        b.Change("cmbMachinability", "10");
        Shown(speed[1], b, "txtCD_Vc");
        Shown(mach[10], b, "txtCD_Fz");
        b.Change("cmbMachinability", "7");
        Shown(Vc(speed[0], speed[1], 7), b, "txtCD_Vc");
        string vcShown = b.Value("txtCD_Vc");

        // Only the redirect is this page's; SysRequirement.aspx is checked by its own tests.
        try { b.ClickImage("btnNext"); } catch (Exception) { }
        Assert.EndsWith("/SysRequirement.aspx", b.Redirect);
        // Back on the page, the stored material and machinability are chosen again.
        b.Get("CNCPost.aspx");
        Assert.Equal("1", b.Value("cmbMaterialG"));
        Assert.Equal("7", b.Value("cmbMachinability"));
        Assert.Equal(vcShown, b.Value("txtCD_Vc"));
    }
}
