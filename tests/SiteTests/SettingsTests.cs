using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>
/// System requirements (SysRequirement.aspx) and program settings (ProgramSettings.aspx), reached
/// as a person does: tool recommendation, catalogue, CNC post processor, Next. Expected values come
/// from the sample rows of site/DB/Talrodex.sql (Controls, FANUC, Materials, Tools).
/// </summary>
[Collection("site")]
public class SettingsTests
{
    readonly SiteFixture site;
    public SettingsTests(SiteFixture site) { this.site = site; }

    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    double cycleTime;

    /// <summary>
    /// ISO 1.5 mm internal, 12 x 15 mm; the first tool of the family (and its details); the
    /// material on CNCPost; Next to SysRequirement.aspx.
    /// </summary>
    Browser ToSysRequirement(string family, string material, bool throughDetails = false)
    {
        var b = site.CatalogueTool("12", "15", family);
        if (throughDetails) b.ClickImage("btnToolDetails");
        b.ClickImage("btnPostProcessor");
        b.Change("cmbMaterialG", material);
        cycleTime = double.Parse(Regex.Match(b.Html, "id=\"spnCycleTime\">([^<]*)<").Groups[1].Value, Inv);
        b.ClickImage("btnNext");
        Assert.EndsWith("/SysRequirement.aspx", b.Url.AbsolutePath);
        return b;
    }

    static string[] Options(Browser b, string id)
    {
        var select = Regex.Match(b.Html, "<select[^>]*id=\"[^\"]*" + id + "\"[^>]*>(.*?)</select>", RegexOptions.Singleline);
        return Regex.Matches(select.Groups[1].Value, ">([^<]*)</option>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
    }

    static bool Hidden(Browser b, string id)
    {
        return Regex.IsMatch(b.Html, "<input[^>]*id=\"[^\"]*" + id + "\"[^>]*display:none");
    }

    [Fact]
    public void ControlsComeFromTheTableAndTheProgramNumberFromFanuc()
    {
        var b = ToSysRequirement("1", "1");
        // Controls ordered by ID.
        Assert.Equal(new[] { "Fanuc", "Heidenhain", "Siemens", "Mazak", "Haas", "Selca", "Okuma", "Fagor",
            "Mitsubishi", "Fidia", "Tiger", "Num", "Turning Milling Center" }, Options(b, "cmbCncControl"));
        // MT (family 1) reads the FamilyId 1 rows: right hand, climb, control 1, IN, PAR.
        Assert.Equal("O0101", b.Value("txtOptCNCProgNumber"));
        b.Change("cmbCncControl", "3");
        Assert.Equal("O0118", b.Value("txtOptCNCProgNumber"));
        b.Change("cmbCncControl", "1");
        b.Change("cmbRLhand", "left");
        Assert.Equal("O0109", b.Value("txtOptCNCProgNumber"));
        b.Change("cmbCuttDir", "conventional");
        Assert.Equal("O0113", b.Value("txtOptCNCProgNumber"));
        // No row for a left-hand conventional program on control 3: the box is cleared.
        b.Change("cmbCncControl", "3");
        Assert.Equal("", b.Value("txtOptCNCProgNumber"));
    }

    [Fact]
    public void ChamferMustBeAboveZeroUpToTheToolsMaximum()
    {
        // MTH 0760 C15 1.5 ISO: (Tools_Int_Min 11 - Tools_DD 7.6) / 2 = 1.7, also through its details.
        Assert.Equal("MAX 1.7 x 45°", ToSysRequirement("14", "1", true).Text("lblCham"));
        var b = ToSysRequirement("14", "1");
        Assert.Equal("MAX 1.7 x 45°", b.Text("lblCham"));
        string warning = "Please enter a chamfer width above 0 and not larger than the maximum shown.";
        foreach (string chamfer in new[] { "", "1.8" })
        {
            b.ClickImage("btnNext", "CheckBoxCham", "on", "txtChamf", chamfer);
            Assert.Null(b.Redirect);
            Assert.Contains(warning, b.Html);
        }
        b.ClickImage("btnNext", "CheckBoxCham", "on", "txtChamf", "1.7", "cmbRLhand", "left");
        Assert.EndsWith("/ProgramSettings.aspx", b.Redirect);

        // Back from the program settings: the choices and the chamfer are restored.
        b.Get("SysRequirement.aspx");
        Assert.Equal("left", b.Value("cmbRLhand"));
        Assert.Equal("1.7", b.Value("txtChamf"));
        Assert.Equal("on", b.Value("CheckBoxCham"));
        Assert.Equal("O0109", b.Value("txtOptCNCProgNumber"));
    }

    [Fact]
    public void ProgramSettingsTakeThePassesFromTheMaterialAndComeBack()
    {
        // Austenitic stainless steel (Materials 5): pitch 1.5 < 1.75 reads P_1_75 = 2 passes.
        var b = ToSysRequirement("1", "5");
        b.Change("cmbCncControl", "4");
        b.ClickImage("btnNext");
        Assert.EndsWith("/ProgramSettings.aspx", b.Url.AbsolutePath);
        Assert.Equal("2", b.Value("ddlRadialPass"));
        Assert.Equal("75", b.Value("txtFirst"));
        Assert.Equal("100", b.Value("txtSecond"));
        Assert.False(Hidden(b, "txtSecond"));
        Assert.True(Hidden(b, "txtThird"));
        Assert.Equal(cycleTime * 2, double.Parse(b.Value("txtCycleTime"), Inv), 6);
        // Control 4 is of type Mazak-ISO: D is the tool length offset H (1) + 100.
        Assert.Equal("101", b.Value("txtD"));

        b.Change("ddlRadialPass", "3");
        Assert.Equal(new[] { "65", "90", "100" }, new[] { b.Value("txtFirst"), b.Value("txtSecond"), b.Value("txtThird") });
        Assert.False(Hidden(b, "txtThird"));
        Assert.Equal(cycleTime * 3, double.Parse(b.Value("txtCycleTime"), Inv), 6);

        Assert.Contains("onclick=\"if (!Page_ClientValidate()) return false;", Regex.Match(b.Html, "<input[^>]*btnNext\"[^>]*>").Value);
        b.ClickImage("btnNext", "txtFirst", "60", "txtT", "7", "txtH", "2", "txtX", "12.5", "txtZ", "5");
        Assert.EndsWith("/CNC.aspx", b.Redirect);

        b.Get("ProgramSettings.aspx");
        Assert.Equal("3", b.Value("ddlRadialPass"));
        Assert.Equal(new[] { "60", "90", "100", "7", "2", "101", "12.5", "0", "5" },
            new[] { "txtFirst", "txtSecond", "txtThird", "txtT", "txtH", "txtD", "txtX", "txtY", "txtZ" }.Select(b.Value).ToArray());
    }
}
