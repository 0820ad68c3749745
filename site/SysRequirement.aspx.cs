/*
 * Collects the machining settings (CNC control, measurement unit, hand, cutting direction, program
 * number and an optional chamfer) for the thread details kept in session under "UserDetails".
 * Page_Load localizes the option texts and enables or disables hand and direction by profile and
 * family. On first load it also fills the control list from the Controls table, runs the control
 * and hand handlers, then restores earlier choices from the "SysReqData" string array. Every
 * dropdown handler rebuilds the FANUC program-name lookup through getProgramNumber and reapplies
 * the per-family item disabling through getRequiredControls. btnNext_Click validates the chamfer,
 * copies the choices into the session object and the array, and redirects to ProgramSettings.aspx.
 * Page_PreRender emits script variables, the chamfer row and the thread picture, then clears the
 * array.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using myLornedorClassLibrary.Tools;
using myLornedorClassLibrary.Data;
using System.Data;
using System.Data.OleDb;
using System.Net.Mail;
using System.Net.Mime;
using System.Net.Configuration;
using System.Configuration;
using System.Web.Configuration;

public class SysRequirement : System.Web.UI.Page
{
    
    /// <summary>
    /// Loaded from session in Page_Load and again in Page_PreRender. getProgramNumber,
    /// getRequiredControls and the hand handler use it without a null check, so they depend on
    /// Page_Load having set it.
    /// </summary>
    UserThreadDetails UserThreadDetail;
    /// <summary>
    /// Layout: 0 control ID, 1 unit index, 2 hand index, 3 direction index, 4 program number text,
    /// 5 picture selection, 6 chamfer text. Index 6 stays null when the chamfer box is unchecked.
    /// btnNext_Click writes the array and Page_Load reads it back.
    /// </summary>
    string[] sysReqData = new string[7];

    protected Label lblSysRecHeader;
    protected Label lblCNCType;
    protected DropDownList cmbCncControl;
    protected Label lblMeasureUnit;
    protected DropDownList cmbMeasurmentUnit;
    protected Label lblLorRhand;
    protected DropDownList cmbRLhand;
    protected Label lblCuttingDir;
    protected DropDownList cmbCuttDir;
    protected Label lblProgramNo;
    protected TextBox txtOptCNCProgNumber;
    protected HtmlTableRow trProgramNumber;
    protected Label lblProgramHeader;
    protected TextBox txtOptCncProgHeader;
    protected HtmlTableRow trProgramHeader;
    protected System.Web.UI.WebControls.Image imgThreadPic;
    protected Label cutWayID;
    protected HtmlGenericControl Div1;
    protected HtmlInputCheckBox CheckBoxCham;
    protected Label lblChamf;
    protected Button btnInfoCham;
    protected Label Label1;
    protected Label lblCham;
    protected HtmlInputText txtChamf;
    protected HtmlGenericControl chmferID;
    protected ImageButton btnNext;

    protected void Page_Load(object sender, EventArgs e)
    {
        ((CNCMaster)this.Master).CheckRequiredSession("UserDetails"); 

        // set the right help key for this specific form
        ((CNCMaster)this.Master).SetHelpKey("frmSysRequirement");
        //Web only
        Utilities.ApplyImageHover(btnNext);
        ((CNCMaster)this.Master).AddHistoryItem("Back to CNC - Post Processor", "CNCPost.aspx", null);
        // Hidden by inline style on every request, so when the control handler shows the header
        // row, these two inputs still stay invisible inside it.
        lblProgramHeader.Style.Add("display", "none");
        txtOptCncProgHeader.Style.Add("display", "none");

        // Options are matched by value, not position. An item whose value is not listed keeps its
        // markup text, and the two loops below work the same way.
        foreach (ListItem mu in cmbMeasurmentUnit.Items)
        {
            switch (mu.Value)
            {
                case "mm":
                    mu.Text = Utilities.GetLanguageText("SystemReq_MeasurmentUnit0");
                    break;
                case "inch":
                    mu.Text = Utilities.GetLanguageText("SystemReq_MeasurmentUnit1");
                    break;
                default:
                    break;
            }
        }
        foreach (ListItem rl in cmbRLhand.Items)
        {
            switch (rl.Value)
            {
                case "right":
                    rl.Text = Utilities.GetLanguageText("SystemReq_RLhand0");
                    break;
                case "left":
                    rl.Text = Utilities.GetLanguageText("SystemReq_RLhand1");
                    break;
                default:
                    break;
            }
        }
        foreach (ListItem cd in cmbCuttDir.Items)
        {
            switch (cd.Value)
            {
                case "climb":
                    cd.Text = Utilities.GetLanguageText("SystemReq_CuttDir0");
                    break;
                case "conventional":
                    cd.Text = Utilities.GetLanguageText("SystemReq_CuttDir1");
                    break;
                default:
                    break;
            }
        }

        UserThreadDetail = (UserThreadDetails)Session["UserDetails"];

        // With no thread details in session, nothing further runs: no control list, no restore and
        // no lookup.
        if (UserThreadDetail == null) { return; }
        // Hand and direction are enabled only for the listed profile IDs, and any other profile
        // disables both. Within that group, families 3, 7, 10, 11 and 16 still lock the direction.
        // For example, profile 2 with family 7 leaves hand enabled and direction disabled.
        switch (UserThreadDetail.ThreadProfileId)
        {
            case 1:
            case 2:
            case 3:
            case 7:
            case 10:
            case 11:
            case 14:
            case 15:
                cmbRLhand.Enabled = true;
                cmbCuttDir.Enabled = true;
                if (UserThreadDetail.FamilyId == 3 || UserThreadDetail.FamilyId == 7 || UserThreadDetail.FamilyId == 11 || UserThreadDetail.FamilyId == 16 || UserThreadDetail.FamilyId == 10)
                {
                    cmbCuttDir.Enabled = false; // is disabled for those families
                }
                break;
            default:
                cmbRLhand.Enabled = false;
                cmbCuttDir.Enabled = false;
                break;
        }
        // Family 10 ends with direction disabled whatever the profile.
        if (UserThreadDetail.FamilyId == 10)
        {
            cmbCuttDir.Enabled = false;
        }

        if (!IsPostBack)
        {
            #region fill cncControls dropdown list
            #region Process & fill cnc controls
            // A failure to read the controls stops the page with its own error, before the
            // handlers below would run on an empty list; the connection is closed either way.
            string strConn = System.Web.Configuration.WebConfigurationManager.ConnectionStrings["TalrodexDB"].ConnectionString;

            // check whether we are using the stand alone app
            if (System.Configuration.ConfigurationManager.AppSettings["Standalone"] == "true")
                strConn = Utilities.GetSAConn();


            OleDbConnection conn = new OleDbConnection(strConn);
            try
            {
                conn.Open();
                string strSQL = "SELECT ID, Control_Name, Control_Type FROM Controls Order By ID";
                OleDbCommand cmd = new OleDbCommand(strSQL, conn);
                cmd.CommandType = System.Data.CommandType.Text;
                // The reader is bound directly, so DataBind must consume it before the finally
                // block closes the connection.
                cmbCncControl.DataSource = cmd.ExecuteReader();
                cmbCncControl.DataValueField = "ID";
                cmbCncControl.DataTextField = "Control_Name";
                cmbCncControl.DataBind();
            }
            finally
            {
                conn.Close();
            }

            // Called directly so the rows, program number and item states apply on first view
            // without a user change. The hand handler runs second, so its forced direction is what
            // the last lookup uses.
            cmbCncControl_SelectedIndexChanged(sender, e);
            cmbRLhand_SelectedIndexChanged(sender, e);
            #endregion
            #endregion
        }

        #region Backwad displaing input data that user choosed
        if (Session["SysReqData"] != null)
        {
            sysReqData = (string[])Session["SysReqData"];
            // Turns the stored control ID back into a list position, which assumes IDs start at 1
            // and have no gaps, since the list is ordered by ID. A stored "4" selects index 3.
            cmbCncControl.SelectedIndex = Convert.ToInt32(sysReqData[0]) - 1;
            cmbMeasurmentUnit.SelectedIndex = Convert.ToInt32(sysReqData[1]);
            cmbRLhand.SelectedIndex = Convert.ToInt32(sysReqData[2]);
            cmbCuttDir.SelectedIndex = Convert.ToInt32(sysReqData[3]);
            // On first load, getProgramNumber below clears this text and replaces it with the
            // looked-up name.
            txtOptCNCProgNumber.Text = sysReqData[4];
            Session["SelPic"] = int.Parse(sysReqData[5]);
            // A null chamfer entry means the box was unchecked when the user left the page.
            if (sysReqData[6] != null)
            {
                txtChamf.Value = sysReqData[6];
                CheckBoxCham.Checked = true;
                txtChamf.Disabled = false;
            }
            else
            {
                CheckBoxCham.Checked = false;
                txtChamf.Disabled = true;
            }
        }
        #endregion

        #region public availble function
        // Runs after the restore, so the lookup and item states use the restored selections rather
        // than the defaults.
        if (!IsPostBack)
        {
            getProgramNumber();
            getRequiredControls();
        }
        #endregion
    
    }

    #region Methods

    #region whildcard method
    /// <summary>
    /// Builds a single-value query on FANUC from the current hand, direction and control, plus the
    /// session's in/ex, parallel/conical and family. The result goes through dataFunction.bringVal
    /// into OptionalCNCProgName and the text box. Hand and direction are read by position: index 0
    /// means RH and CLIMB, and any other index means LH and CONVENTIONAL.
    /// </summary>
    public void getProgramNumber()
    {
        txtOptCNCProgNumber.Text = "";
        string sProgramQuery = "SELECT PROGRAM_NAME";
        sProgramQuery += " FROM FANUC";
        sProgramQuery += " WHERE";
        
        //**direction
        if (cmbRLhand.SelectedIndex == 0) //right hand
            sProgramQuery += " DIRECTION='RH'";
        else //left hand
            sProgramQuery += " DIRECTION='LH'";

        //**cutting direction
        if (cmbCuttDir.SelectedIndex == 0) //climb
            sProgramQuery += " AND METHOD='CLIMB'";
        else //conventional
            sProgramQuery += " AND METHOD='CONVENTIONAL'";

        //**rotation
        switch (cmbCncControl.SelectedValue)
        {
            // Each case appends ROTATION equal to the selected control ID. A value outside
            // "1"–"13", such as an empty selection, adds no rotation filter at all.
            case "1":
                sProgramQuery += " AND ROTATION='1'";
                break;
            case "2":
                sProgramQuery += " AND ROTATION='2'";
                break;
            case "3":
                sProgramQuery += " AND ROTATION='3'";
                break;
            case "4":
                sProgramQuery += " AND ROTATION='4'";
                break;
            case "5":
                sProgramQuery += " AND ROTATION='5'";
                break;
            case "6":
                sProgramQuery += " AND ROTATION='6'";
                break;
            case "7":
                sProgramQuery += " AND ROTATION='7'";
                break;
            case "8":
                sProgramQuery += " AND ROTATION='8'";
                break;
            case "9":
                sProgramQuery += " AND ROTATION='9'";
                break;
            case "10":
                sProgramQuery += " AND ROTATION='10'";
                break;
            case "11":
                sProgramQuery += " AND ROTATION='11'";
                break;
            case "12":
                sProgramQuery += " AND ROTATION='12'";
                break;
            case "13":
                sProgramQuery += " AND ROTATION='13'";
                break;
        }

        //**in/ex
        sProgramQuery += " AND IN_EX='" + UserThreadDetail.InEx + "'";

        //**par/con
        sProgramQuery += " AND THREAD='" + UserThreadDetail.ParallelConical + "'";


        // Defaulted here so btnNext_Click can call ToString on it.
        if (Session["SelPic"] == null)
            Session["SelPic"] = 0;
        // Family 8 with control 13 is looked up as control 10 rows of family 8. The replace
        // rewrites the clause the switch already appended, so ROTATION='13' becomes ROTATION='10'.
        if (UserThreadDetail.FamilyId == 8 && cmbCncControl.SelectedValue == "13")
        {
            sProgramQuery += " AND FamilyId=8";
            sProgramQuery = sProgramQuery.Replace("ROTATION='13'", "ROTATION='10'");
        }
        else if ((UserThreadDetail.FamilyId == 3 && UserThreadDetail.InEx != "EX") ||
            UserThreadDetail.FamilyId == 7 ||
            UserThreadDetail.FamilyId == 8 ||
            UserThreadDetail.FamilyId == 11 ||
            UserThreadDetail.FamilyId == 10 ||
            UserThreadDetail.FamilyId == 17)
        {
            sProgramQuery += " AND FamilyId=" + UserThreadDetail.FamilyId;
        }
        else if (UserThreadDetail.FamilyId == 16)
        {
            // Family 16 reuses family 7 rows, family 13 reuses family 8 rows, and external family
            // 3 also reuses family 8 rows.
            sProgramQuery += " AND FamilyId=7";//16=7
        }
        else if(UserThreadDetail.FamilyId == 13)
        {
            sProgramQuery += " AND FamilyId=8";//13=8
        }
        else if ((UserThreadDetail.FamilyId == 3 && UserThreadDetail.InEx == "EX"))
        {
            sProgramQuery += " AND FamilyId=8";
        }
           else
        { 
            // Every other family gets only shared rows. The exclusion list must match the families
            // given their own rows above, or a lookup could return another family's program.
            sProgramQuery += " AND FamilyId<>3 AND FamilyId<>7 AND FamilyId<>8 AND FamilyId<>11 AND FamilyId<>10 AND FamilyId<>17";
        }
        // ** produce the string**
        UserThreadDetail.OptionalCNCProgName = dataFunction.bringVal(sProgramQuery);

        // The user may edit this text. btnNext_Click saves the edited text as userCNCProgName,
        // while OptionalCNCProgName keeps the looked-up value.
        txtOptCNCProgNumber.Text = UserThreadDetail.OptionalCNCProgName;
    }

    /// <summary>
    /// Disables control items by list position, so it depends on the ID order of the Controls table
    /// and on at least 13 items existing. Only positions 1 and 5 are ever set back to enabled here;
    /// the other positions are only disabled.
    /// </summary>
    public void getRequiredControls()
    {
        //for these families some cnc controls shouldnt be activated because there is no data to deal with it.
        if (UserThreadDetail.FamilyId == 3 || UserThreadDetail.FamilyId == 7 || UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11 || UserThreadDetail.FamilyId == 13 || UserThreadDetail.FamilyId == 16)
        {
            cmbCncControl.Items[1].Enabled = false;
            cmbCncControl.Items[5].Enabled = false;
        }
        else if(UserThreadDetail.FamilyId == 10)
        {
            cmbCncControl.Items[1].Enabled = false;
            cmbCncControl.Items[5].Enabled = false;
            // Family 10 with profiles 4–6 disables position 2 onward as well as position 1, which
            // leaves only the first control selectable.
            if(UserThreadDetail.ThreadProfileId>=4 && UserThreadDetail.ThreadProfileId <=6)
            {
                for (int i = 2; i < cmbCncControl.Items.Count; i++)
                    cmbCncControl.Items[i].Enabled = false;
            }
        }
        else
        {
            cmbCncControl.Items[1].Enabled = true;
            cmbCncControl.Items[5].Enabled = true;
        }

        #region 4.5.1 changes
        // Position 7 is disabled for family 10, and for families 8 and 11 only when the thread is
        // external.
        if (UserThreadDetail.FamilyId == 10)
        {
            cmbCncControl.Items[7].Enabled = false;
        }
        if (UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11)
        {
            if (UserThreadDetail.InEx == "EX")
            {
                cmbCncControl.Items[7].Enabled = false;
            }
        }
        #endregion

        //if the thread profile is NPT or BSPT this cnc control shouldnt be activated. 
        if (UserThreadDetail.ThreadProfile == "NPT" || UserThreadDetail.ThreadProfile == "BSPT")
        {
            // Matched on the profile name, not its ID. Other profiles leave position 11 as it was.
            cmbCncControl.Items[11].Enabled = false;
        }

        #region 4.5.1 missing changes form readme file
        if (UserThreadDetail.ThreadProfileId >= 4 && UserThreadDetail.ThreadProfileId <= 6)
        {
            // Position 12 is disabled for profile IDs 4–6, and separately below for families 16
            // and 6.
            cmbCncControl.Items[12].Enabled = false;
        }
        if (UserThreadDetail.FamilyId == 16 || UserThreadDetail.FamilyId == 6)
        {
            cmbCncControl.Items[12].Enabled = false;
        }
        #endregion
    }


    #endregion

    #region Check Chamfer
    /// <summary>
    /// check value chamfer that user input 
    /// </summary>
    /// <returns>if in the range maximum of chamfer</returns>
    protected bool IsCheckChamferOK()
    {
        // Accepts values greater than 0 and up to ChamferW, parsed with the current culture. An
        // empty or non-numeric entry throws and is caught, so it fails like an out-of-range one.
        // For example, with ChamferW 1.5, "1.5" passes while "0" and "abc" turn the box pink and
        // return false.
        try
        {
            double numVal = Convert.ToDouble(txtChamf.Value);
            if (numVal <= 0 || numVal > UserThreadDetail.ChamferW)
            {
                txtChamf.Style["background"] = "Pink";
                return false;
            }
        }
        catch (Exception)
        {
            txtChamf.Style["background"] = "Pink";
            return false;
        }
        txtChamf.Style["background"] = "White";
        return true;

    }
    #endregion


    #endregion

    #region Events

    protected void btnNext_Click(object sender, EventArgs e)
    {
        // && binds tighter than ||, so the page proceeds when the box is unchecked, or when it is
        // checked and the value is valid. A checked box with a bad value only shows the warning
        // and keeps the user here.
        if (!CheckBoxCham.Checked || IsCheckChamferOK() && CheckBoxCham.Checked)
        {
            //get the CNC control type from table in db
            using (OleDbConnection conn = ConnectTODB.OpenConn())
            {
                OleDbCommand cmdGetControlText = new OleDbCommand("SELECT Control_Type FROM Controls WHERE ID=?", conn);
                // The selected value is passed as a parameter and must parse as an integer, which
                // holds for IDs bound from the Controls table.
                cmdGetControlText.Parameters.AddWithValue("?", Convert.ToInt32(cmbCncControl.SelectedValue));
                // ExecuteScalar returns null when no row has the ID, and ToString on it then throws,
                // so the selected value must exist in Controls; the connection is closed either way.
                UserThreadDetail.CncControlType = cmdGetControlText.ExecuteScalar().ToString();// also the control type that associte in relation to the control name
                conn.Close();
            }

            //****************
            //HEAD
            //****************
            UserThreadDetail.iMeasurmentUnit = cmbMeasurmentUnit.SelectedIndex;
            // The unit and direction names are stored as the localized display text, while the
            // i-fields keep the indexes that the restore uses.
            UserThreadDetail.MeasurmentUnit = cmbMeasurmentUnit.SelectedItem.Text;

            UserThreadDetail.iRLhand = cmbRLhand.SelectedIndex;

            UserThreadDetail.CuttingDirection = cmbCuttDir.SelectedItem.Text;
            UserThreadDetail.iCuttingDirection = cmbCuttDir.SelectedIndex;

            UserThreadDetail.userCNCProgName = txtOptCNCProgNumber.Text;

            UserThreadDetail.ControlName = cmbCncControl.SelectedItem.Text;

            // Writes the updated details back before the redirect, so the next page sees the new
            // settings.
            Session["UserDetails"] = UserThreadDetail;

            // Filled in the layout Page_Load expects. Index 6 is written only when the box is
            // checked, so an unchecked box restores as unchecked.
            sysReqData[0] = cmbCncControl.SelectedValue;
            sysReqData[1] = Convert.ToString(UserThreadDetail.iMeasurmentUnit);
            sysReqData[2] = Convert.ToString(UserThreadDetail.iRLhand);
            sysReqData[3] = Convert.ToString(UserThreadDetail.iCuttingDirection);
            sysReqData[4] = txtOptCNCProgNumber.Text;
            // Relies on SelPic being non-null, which getProgramNumber or the restore in Page_Load
            // guarantees.
            sysReqData[5] = Session["SelPic"].ToString();
            if (CheckBoxCham.Checked)
            {
                sysReqData[6] = txtChamf.Value;
            }
            Session["SysReqData"] = sysReqData;

            // Response.Redirect ends the response here, so Page_PreRender does not run. The saved
            // array therefore survives until this page renders again.
            Response.Redirect("ProgramSettings.aspx");
        }
        else
        {
            Utilities.Show(Utilities.GetLanguageText("ChamWarning"));
        }
    }

    /// <summary>
    /// Controls 1–3 and 5–7 show both the program and header rows, and control 4 shows only the
    /// number row. Any other control leaves the rows' visibility as it was. The lookup and item
    /// states are then refreshed for the new control.
    /// </summary>
    protected void cmbCncControl_SelectedIndexChanged(object sender, EventArgs e)
    {
        //if the CNC contraol type was choosed, the table row 'program'&'optional program header' displayed
        switch (cmbCncControl.SelectedValue)
        {
            case "1":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
            case "2":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
            case "3":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
            case "4":
                trProgramNumber.Visible = true;
                break;
            case "5":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
            case "6":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
            case "7":
                trProgramHeader.Visible = true;
                trProgramNumber.Visible = true;
                break;
        }

        getProgramNumber();
        getRequiredControls();

    }

    protected void Page_PreRender(object sender, EventArgs e)
    {
        // Re-read from the session because PreRender also runs after Page_Load returned early on a
        // missing session object; the family and chamfer lines then are skipped like the picture.
        UserThreadDetail = (UserThreadDetails)Session["UserDetails"];

        #region Display pic
        // Registers famID for the client-side in/ex check.
        if (UserThreadDetail != null)
            ClientScript.RegisterClientScriptBlock(this.GetType(), "1", "var famID = " + UserThreadDetail.FamilyId + ";", true);//was added for javascript function checkI_EX.
        // The chamfer row is shown only for families 16 and 14.
        if (UserThreadDetail != null && (UserThreadDetail.FamilyId == 16 || UserThreadDetail.FamilyId == 14))//chamfer Existres
        {
            lblChamf.Text = Utilities.GetLanguageText("Chamfer_lbl");
            // On postback the chamfer text box follows the checkbox. On first load it keeps the
            // state set by the restore or the markup.
            if (IsPostBack)
                txtChamf.Disabled = !CheckBoxCham.Checked;
            // Rounds to one decimal with banker's rounding, so 1.25 becomes 1.2 and 1.35 becomes
            // 1.4. The client maximum and the server check in IsCheckChamferOK then use the same
            // value.
            UserThreadDetail.ChamferW = Math.Round(UserThreadDetail.ChamferW, 1, MidpointRounding.ToEven);
            string chamMaxNum = "var chamMaxNum =  " + UserThreadDetail.ChamferW + ";";
            this.Page.ClientScript.RegisterClientScriptBlock(GetType(), "", chamMaxNum, true);
            chmferID.Visible = true;
            // Truncates to hundredths, then formats with one decimal. A width of 1.2 shows as "
            // MAX 1.2 x 45°".
            string s = String.Format("{0:0.0}", (Math.Truncate(UserThreadDetail.ChamferW * 100) / 100));
            lblCham.Text = " MAX " + s + " x 45°";
        }
        else
            chmferID.Visible = false;

        // The picture name is the in/ex value, then "_" and the direction value when one is
        // selected. "_con" is added for right-hand NPT or any NPTF or BSPT profile. For example,
        // "IN", climb and BSPT give Graphics_Data/threadPic/eng/IN_climb_con.jpg.
        string picName = null;
        if (UserThreadDetail != null)
        {
            string stringInEx = UserThreadDetail.InEx; // internal external
            string stringCuttingDir = cmbCuttDir.SelectedValue; // climb conventional
            string stringHand = cmbRLhand.SelectedValue; // right left

            if (!string.IsNullOrEmpty(stringInEx))
            {
                picName = stringInEx;
                if (!string.IsNullOrEmpty(stringCuttingDir))
                {
                    picName = picName + "_" + stringCuttingDir;
                    //Adding 'con' at the end of the image name for NPT profile.
                    if ((stringHand != null && stringHand.StartsWith("right") && UserThreadDetail.ThreadProfile == "NPT")
                        || UserThreadDetail.ThreadProfile == "NPTF" || UserThreadDetail.ThreadProfile == "BSPT")
                        picName = picName + "_con";
                }
            }
        }

        if (!string.IsNullOrEmpty(picName))
        {
            //the display picture folder is the first part of the diplay picture url. and the second part is the user parameters
            imgThreadPic.ImageUrl = "Graphics_Data/threadPic/eng/" + picName + ".jpg";
        }
        else
        {
            // With no thread details or an empty in/ex value, the picture is hidden rather than
            // pointed at a missing file.
            imgThreadPic.Visible = false;
        }
        #endregion
        //to avoid frusting the user with a wrong comment head remove it when finish with the page
        if (Session["SysReqData"] != null)
            Session["SysReqData"] = null;
    }
    /// <summary>
    /// A direction change alters the METHOD filter, so the lookup and item states are rebuilt.
    /// </summary>
    protected void cmbCuttDir_SelectedIndexChanged(object sender, EventArgs e)
    {
        getProgramNumber();
        getRequiredControls();
    }
    /// <summary>
    /// Forces the direction from family, in/ex and hand, and the first matching branch wins.
    /// Unmatched cases fall back to climb. For example, family 8 internal right gives conventional,
    /// family 8 external right gives climb, and family 7 left gives conventional. Assigning a value
    /// that is not in cmbCuttDir's items throws, so "climb" and "conventional" must stay as item
    /// values.
    /// </summary>
    protected void cmbRLhand_SelectedIndexChanged(object sender, EventArgs e)
    {
        if ((UserThreadDetail.FamilyId == 3 || UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11) &&
            UserThreadDetail.InEx == "IN" && cmbRLhand.SelectedValue == "right")
        {
            cmbCuttDir.SelectedValue = "conventional";
        }
        else if ((UserThreadDetail.FamilyId == 3 || UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11) &&
            UserThreadDetail.InEx == "IN" && cmbRLhand.SelectedValue == "left")
        {
            cmbCuttDir.SelectedValue = "climb";
        }

        else if (UserThreadDetail.FamilyId == 7 && cmbRLhand.SelectedValue == "right")
        {
            cmbCuttDir.SelectedValue = "climb";
        }
        else if (UserThreadDetail.FamilyId == 7 && cmbRLhand.SelectedValue == "left")
        {
            cmbCuttDir.SelectedValue = "conventional";
        }
        else if ((UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11 || UserThreadDetail.FamilyId == 10) &&
           UserThreadDetail.InEx == "EX" && cmbRLhand.SelectedValue == "right")
        {
            cmbCuttDir.SelectedValue = "climb";
        }
        else if ((UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 11 || UserThreadDetail.FamilyId == 10) &&
           UserThreadDetail.InEx == "EX" && cmbRLhand.SelectedValue == "left")
        {
            cmbCuttDir.SelectedValue = "conventional";
        }
        else
        {
            cmbCuttDir.SelectedValue = "climb";
        }

        // Runs after the forced direction, so the lookup uses the adjusted METHOD.
        getProgramNumber();
        getRequiredControls();
    }
    #endregion
}
