/*
 * Collects the settings for a thread-cutting program: the number of radial passes (1 to 3) with a
 * value per pass, the tool's T, H and D values, and the X, Y and Z coordinates. Page_Load reads
 * UserThreadDetails from the session and adapts the layout to the control name. It then either
 * restores a saved settings array once or, on first load, picks a default pass count from the
 * Materials table. ddlRadialPass_SelectedIndexChanged shows one to three pass rows, with the last
 * one fixed at 100 and read-only. btnNext_Click stores ten values in the session and moves on to
 * CNC.aspx.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.OleDb;
using System.Threading;
using System.Web.SessionState;
using myLornedorClassLibrary.Tools;
using myLornedorClassLibrary.Data;

public class ProgramSettings : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
{
    protected Label lblHeader;
    protected Label lblNoPass;
    protected DropDownList ddlRadialPass;
    protected Label lblFirst;
    protected TextBox txtFirst;
    protected Label lblPresentFirst;
    protected Label lblSecond;
    protected TextBox txtSecond;
    protected Label lblPresentSecond;
    protected Label lblThird;
    protected TextBox txtThird;
    protected Label lblPresentThird;
    protected Label lblCycleTime;
    protected TextBox txtCycleTime;
    protected Label lblMin;
    protected UpdatePanel UpdatePanel1;
    protected Label lblToolNo;
    protected Label lblT;
    protected TextBox txtT;
    protected RangeValidator rvT;
    protected Label lblToolLength;
    protected Label lblH;
    protected TextBox txtH;
    protected RangeValidator rvH;
    protected Label lblToolRaius;
    protected Label lblD;
    protected TextBox txtD;
    protected RangeValidator rvD;
    protected System.Web.UI.HtmlControls.HtmlGenericControl noHeidenhain;
    protected Image imgProgramSettings;
    protected Image imgPass;
    protected UpdatePanel UpdatePanel2;
    protected Image imgCords;
    protected Label lbl;
    protected Label lblX;
    protected TextBox txtX;
    protected RangeValidator rvX;
    protected Label lblY;
    protected TextBox txtY;
    protected RangeValidator rvY;
    protected Label lblZ;
    protected TextBox txtZ;
    protected RangeValidator rvZ;
    protected ImageButton btnNext;
    /// <summary>
    /// Hold the pass values as posted, captured in Page_Load before the defaults overwrite the text
    /// boxes; btnNext_Click saves these instead of the boxes' contents.
    /// </summary>
    private string tmpFirst;
    private string tmpSecond;
    private string tmpThird;

    /// <summary>
    /// Slot order: 0 pass count, 1-3 pass values, 4 T, 5 H, 6 D, 7 X, 8 Y, 9 Z. Page_Load restores
    /// from the same order.
    /// </summary>
    public string[] ProgramSettingsData = new string[10];
    /// <summary>
    /// Replaced in Page_Load by the object taken from the session, so this initial instance is not
    /// used.
    /// </summary>
    public UserThreadDetails UserThreadDetail = new myLornedorClassLibrary.Tools.UserThreadDetails();
    protected System.Web.Profile.DefaultProfile Profile
    {
        get { return (System.Web.Profile.DefaultProfile)Context.Profile; }
    }
    protected System.Web.HttpApplication ApplicationInstance
    {
        get { return Context.ApplicationInstance; }
    }
    protected void Page_Load(object sender, EventArgs e)
    {
        Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");
        ((CNCMaster)Master).SetHelpKey("ProgramSettingsHelp");
        ((CNCMaster)Master).AddHistoryItem("Back to System Requirements", "SysRequirement.aspx",null);
        Utilities.ApplyImageHover(btnNext);
        // Precondition: Session["UserDetails"] must already hold a UserThreadDetails; the lines
        // below read it without a null check.
        UserThreadDetail = (UserThreadDetails)Session["UserDetails"];
        // These four control names hide the noHeidenhain block; all other controls show it.
        if (UserThreadDetail.ControlName == "Heidenhain" || UserThreadDetail.ControlName == "Tiger" || UserThreadDetail.ControlName == "Selca" || UserThreadDetail.ControlName == "Turning Milling Center")
        {
            noHeidenhain.Style["display"] = "none";
        }
        else
        {
            noHeidenhain.Style["display"] = "";

        }
        if (UserThreadDetail.ControlName == "Turning Milling Center")
        {
            imgCords.ImageUrl = "Graphics_Data/ProgramSettings/CordsXCZ.gif";
            lblY.Text = "C=";
        }
        if (!IsPostBack)
        {
            if (UserThreadDetail.CncControlType == "Mazak-ISO")
            {
                // First load only: for Mazak-ISO, D is set to H + 100, e.g. H "25" gives D "125".
                // The restore branch below overwrites D if saved data exists.
                txtD.Text = (Convert.ToDouble(txtH.Text) + 100).ToString();
            }
        }        
        // Items are matched by value, so relabeling them with language text leaves the selection
        // logic, which works on values 1 to 3, unchanged.
        foreach (ListItem item in ddlRadialPass.Items)
        {
            switch (item.Value)
            {
                case ("1"):
                    item.Text = Utilities.GetLanguageText("ProgramSet_DropDown1");
                    break;
                case ("2"):
                    item.Text = Utilities.GetLanguageText("ProgramSet_DropDown2");
                    break;
                case ("3"):
                    item.Text = Utilities.GetLanguageText("ProgramSet_DropDown3");
                    break;
            }        
        }    
        // Restore branch: taken when saved settings exist, which is only after btnNext_Click and
        // the user coming back. The array is consumed once.
        if (Session["ProgramSettingsData"] != null)
        {
            ProgramSettingsData = (string[])Session["ProgramSettingsData"];
            ddlRadialPass.SelectedValue = ProgramSettingsData[0];
            txtFirst.Text = ProgramSettingsData[1];
            txtSecond.Text = ProgramSettingsData[2];
            txtThird.Text = ProgramSettingsData[3];
            txtT.Text = ProgramSettingsData[4];
            txtH.Text = ProgramSettingsData[5];
            txtD.Text = ProgramSettingsData[6];
            txtX.Text = ProgramSettingsData[7];
            txtY.Text = ProgramSettingsData[8];
            // If the Z box holds "0", the saved value is used as is; any other text gives a
            // leading minus, e.g. saved "12" becomes "-12".
            if (txtZ.Text == "0")
            {
                txtZ.Text = ProgramSettingsData[9];
            }
            else
            {
                txtZ.Text = "-" + ProgramSettingsData[9];
            }
            // Cleared so that every later request, postbacks included, takes the else branch.
            Session["ProgramSettingsData"] = null;

        }
        else
        {
            if (!IsPostBack)
            {
                //writing the default value of the Combined drop down base on the excel 
                double tpi = UserThreadDetail.Tpi;
                // Except for profile ids 1 and 10, the value becomes 25.4 / Tpi before banding,
                // e.g. 16 gives 1.5875.
                if (UserThreadDetail.ThreadProfileId != 1 && UserThreadDetail.ThreadProfileId != 10)
                    tpi = 25.4 / tpi;
                string Strsql = "";
                using (OleDbConnection Conn_To_DB = ConnectTODB.OpenConn())
                {
                    // Column by band: below 1.75 selects P_1_75, 1.75 up to but not including 2.5
                    // selects P_1_75_To_2_5, and 2.5 or more selects P_2_5. For example, 1.5875
                    // reads P_1_75.
                    if ((tpi >= 1.75) && (tpi < 2.5))
                        Strsql += "SELECT P_1_75_To_2_5 ";
                    else if (tpi < 1.75)
                        Strsql += "SELECT P_1_75 ";
                    else if (tpi >= 2.5)
                        Strsql += "SELECT P_2_5 ";

                    Strsql += " FROM Materials";
                    Strsql +=  " WHERE Material_Id=?";
                    OleDbCommand comm = new OleDbCommand(Strsql, Conn_To_DB);
                    // OleDb binds parameters by position to '?', so the name given here does not
                    // matter; the order does.
                    comm.Parameters.AddWithValue("@Material_Id", UserThreadDetail.materialNo);
                    // The stored value must be one of the dropdown values; an unmatched value or a
                    // null result throws here, and the connection is closed either way.
                    ddlRadialPass.SelectedValue = comm.ExecuteScalar().ToString();
                    Conn_To_DB.Close();
                }

                //add minus one (to the value)to combined

                if (UserThreadDetail.FamilyId == 13)
                {   
                    //Some excelTable exceptions for M thread.
                    try
                    {
                        // For family 13 the count drops by one when it is above 1, unless the
                        // material is 10, 11 or 14, e.g. 3 becomes 2. A non-numeric value is
                        // swallowed and the selection is left unchanged.
                        int TmpIndex = Convert.ToInt32(ddlRadialPass.SelectedValue);
                        if (TmpIndex > 1)
                            if (UserThreadDetail.materialNo != "10" && UserThreadDetail.materialNo != "11" && UserThreadDetail.materialNo != "14")
                            {
                                TmpIndex--;
                                ddlRadialPass.SelectedValue = TmpIndex.ToString();
                            }
                    }
                    catch (Exception f)
                    {
                    }
                }
                #region Reevelant for M only


                //pre-selecting for the combined the next diameter

                if (ddlRadialPass.SelectedValue != "3" && (UserThreadDetail.OrderCode == "MTEC0604C14 1.0ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0605C19 1.25ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0807C24 1.5ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0808C28 1.75ISO" ||
                    UserThreadDetail.OrderCode == "MTEC1010C39 2.0ISO" ||
                    UserThreadDetail.OrderCode == "MTEC1414D48 2.5ISO" ||
                    UserThreadDetail.OrderCode == "MTEC1616C58 3.0ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0250C06 1.0ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0250C07 1.25ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0312C09 1.5ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0312C11 1.75ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0375C15 2.0ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0625D19 2.5ISO" ||
                    UserThreadDetail.OrderCode == "MTEC0625C23 3.0ISO"))
                {
                    // The count rises by one for the listed order codes, and only when it is not
                    // already 3, so the result never exceeds 3; e.g. 2 becomes 3.
                    ddlRadialPass.SelectedValue = (Convert.ToInt32(ddlRadialPass.SelectedValue) + 1).ToString();
                }
                #endregion //Reevelant for M only
            }
            //saveing Pass % incase I will need if to bring back
            tmpFirst = txtFirst.Text;
            tmpSecond = txtSecond.Text;
            tmpThird = txtThird.Text;

            // Defaults per count: 1 gives 100; 2 gives 75 and 100; 3 gives 65, 90 and 100. This
            // also runs on postbacks that take this branch.
            switch (Convert.ToInt32(ddlRadialPass.SelectedValue))
            {
                    //combined value=1
                case (1):
                    txtFirst.Text = "100";
                    break;

                    //combined value=2
                case (2):
                    txtFirst.Text = "75";
                    txtSecond.Text = "100";
                    break;

                    //combined value=3
                case (3):
                    txtFirst.Text = "65";
                    txtSecond.Text = "90";
                    txtThird.Text = "100";
                    break;
            }
        }
        // The "EX" check is case-insensitive because of ToUpper.
        if (UserThreadDetail.InEx.ToUpper() == "EX")
        {
            imgProgramSettings.ImageUrl = "~/Graphics_Data/ProgramSettings/ProgramSettingsEX.jpg";
        }

        if (!IsPostBack)
        {
            // On first load this applies the row visibility for the chosen pass count; on
            // postbacks the method runs only when it is raised as the dropdown's event.
            ddlRadialPass_SelectedIndexChanged(sender, e);
        }
        // Cycle time is CycleTime times (index + 1), so it assumes the items are ordered 1, 2, 3;
        // e.g. 2.5 at index 2 gives 7.5.
        txtCycleTime.Text = (UserThreadDetail.CycleTime * (ddlRadialPass.SelectedIndex+1)).ToString();
    }
    protected void ddlRadialPass_SelectedIndexChanged(object sender, EventArgs e)
    {
        // For each count, shows that many rows and sets the last visible box to 100, read-only and
        // gray. Values outside 1 to 3 change nothing, and a non-numeric value throws a
        // FormatException.
        switch (Convert.ToInt32(ddlRadialPass.SelectedValue))
        {
                //Combined 1

            case (1):               
                imgPass.ImageUrl = "~/Graphics_Data/ProgramSettings/1pass.jpg";
                txtFirst.Text = "100";
                txtFirst.ReadOnly = true;
                txtFirst.BackColor = System.Drawing.Color.LightGray;
                //hide 2nd and 3rd row
                lblSecond.Style["display"] = "none";
                txtSecond.Style["display"] = "none";
                lblPresentSecond.Style["display"] = "none";
                lblThird.Style["display"] = "none";
                txtThird.Style["display"] = "none";
                lblPresentThird.Style["display"] = "none";           
                break;

                // Combined 2

            case (2):                
                imgPass.ImageUrl = "~/Graphics_Data/ProgramSettings/2pass.jpg";
                txtFirst.ReadOnly = false;
                txtFirst.BackColor = System.Drawing.Color.White;
                //Show 2nd row
                lblSecond.Style["display"] = "";
                txtSecond.Style["display"] = "";
                lblPresentSecond.Style["display"] = "";
                txtSecond.Text = "100";
                txtSecond.ReadOnly = true;
                txtSecond.BackColor = System.Drawing.Color.LightGray;
                //hide 3rd row
                lblThird.Style["display"] = "none";
                txtThird.Style["display"] = "none";
                lblPresentThird.Style["display"] = "none";
                break;

                //Combined 3

            case (3):
                imgPass.ImageUrl = "~/Graphics_Data/ProgramSettings/3pass.jpg";
                txtFirst.ReadOnly = false;
                txtFirst.BackColor = System.Drawing.Color.White;
                //Show 2nd and 3rd row
                lblSecond.Style["display"] = "";
                txtSecond.Style["display"] = "";
                lblPresentSecond.Style["display"] = "";
                txtSecond.ReadOnly = false;
                txtSecond.BackColor = System.Drawing.Color.White;
                lblThird.Style["display"] = "";
                txtThird.Style["display"] = "";
                lblPresentThird.Style["display"] = "";
                txtThird.Text = "100";
                txtThird.ReadOnly = true;
                txtThird.BackColor = System.Drawing.Color.LightGray;

                break;
        }
    }
    protected void btnNext_Click(object sender, ImageClickEventArgs e)
    {

        ProgramSettingsData[0] = ddlRadialPass.SelectedValue;
        // Slots 1-3 come from the values captured in Page_Load, not from the text boxes, which may
        // by now hold the defaults.
        ProgramSettingsData[1] = tmpFirst;
        ProgramSettingsData[2] = tmpSecond; 
        ProgramSettingsData[3] = tmpThird;
        ProgramSettingsData[4] = txtT.Text;
        ProgramSettingsData[5] = txtH.Text; 
        ProgramSettingsData[6] = txtD.Text;
        ProgramSettingsData[7] = txtX.Text;
        ProgramSettingsData[8] = txtY.Text;
        ProgramSettingsData[9] = txtZ.Text;

        // The same array is stored, and Page_Load reads it back once when the page is next shown.
        Session["ProgramSettingsData"] = ProgramSettingsData;
        UserThreadDetail.Radial_passes = ddlRadialPass.SelectedValue;
        // Redirecting ends this request, so nothing after this line runs.
        Response.Redirect("CNC.aspx");

    }
}
