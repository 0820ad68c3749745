/*
 * Shows the catalog data of the tool chosen earlier and works out cutting data for it: the user
 * picks a material group, a machinability level and a carbide grade, and the page fills Vc and Fz
 * from database tables. It then derives the spindle speed N from Vc, the feed Vf from N and Fz,
 * and a cycle time from Vf. The chosen tool arrives in Session["UserDetails"]. Page_Init finds the
 * picture number, and Page_Load fills the dimension boxes from Tool or ToolsHolders according to
 * the family id, sets the grade defaults and binds the material list. The change handlers call
 * each other in the order Fz/Vc, then N, then Vf, then cycle time. Unit toggles convert the three
 * edited values between metric and inch, and btnNext_Click writes the results back to session and
 * moves on.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.OleDb;
using myLornedorClassLibrary.Tools;
using myLornedorClassLibrary.Data;
using myLornedorClassLibrary.modMain;
using System.Collections.Generic;
using System.Web.SessionState;
using System.Web.Profile;
using System.Globalization;
using tools = myLornedorClassLibrary.Tools;

public partial class CNCPost : System.Web.UI.Page, IRequiresSessionState
{
    #region private variables

    /// <summary>
    /// Read when the page object is built. Page_Init swaps in the standalone connection when that
    /// app setting is "true". Only the material list query in Page_Load uses it; every other query
    /// opens its own connection through ConnectTODB.OpenConn.
    /// </summary>
    private string connectionString = System.Web.Configuration.WebConfigurationManager
        .ConnectionStrings["TalrodexDB"].ConnectionString;

    /// <summary>
    /// Used only by the material list query in Page_Load, together with cmd and selectSQL.
    /// </summary>
    private OleDbConnection con;
    private OleDbCommand cmd;
    private string selectSQL;

    private NumberFormatInfo nfi = new CultureInfo("en-US", false).NumberFormat;

    protected System.Web.UI.WebControls.PlaceHolder PlaceHolder1 = new PlaceHolder();

    /// <summary>
    /// Page_Load fills tool for the families it reads from the Tools table and toolholder for all
    /// others. txtVf, NumberOfEnteries and getMachinabilityFZ read whichever one fits the family,
    /// so the other one keeps its default values.
    /// </summary>
    internal Tool tool = new Tool();
    internal ToolsHolders toolholder = new ToolsHolders();

    /// <summary>
    /// Set from the session in Page_Load. Page fields are rebuilt on every request, so the change
    /// handlers only see the right family because ASP.NET runs them after Page_Load.
    /// </summary>
    public int iFamilyId;

    public string str_OrderCode;
    /// <summary>
    /// Page_Load rebuilds this from rdbMmInch on every request. The unit handlers switch it, and N,
    /// txtVf, getMachinabilityVcShown and the Fz/Vc handlers use it to choose between metric and
    /// inch arithmetic.
    /// </summary>
    public string whichRbtisPress;    //"mm" or "inch"

    /// <summary>
    /// Last parsed Fz, Vc and Vf, in whatever unit is on display. Like every field here they start
    /// at zero on each request.
    /// </summary>
    private double valVC;
    private double valFZ;
    private double valVf;
    /// <summary>
    /// Page_Load replaces this with the object stored under Session["UserDetails"], the same key
    /// clsUserDetails is read from.
    /// </summary>
    public tools.UserThreadDetails UserThreadDetail = new tools.UserThreadDetails();

    #endregion PRIVATE VARIBALAES


    #region Public properties

    /// <summary>
    /// getMachinabilityVC and getMachinabilityFZ set prop_vc and prop_fz on every call. The
    /// text-changed handlers update prop_vc, prop_fz, prop_vf and prop_CT only while the display is
    /// in mm.
    /// </summary>
    private double _vc, _fz, _vf, _N, _CT;

    public double prop_vc
    {
        get { return _vc; }
        set { _vc = value; }
    }

    public double prop_fz
    {
        get { return _fz; }
        set { _fz = value; }
    }

    public double prop_vf
    {
        get { return _vf; }
        set { _vf = value; }
    }

    public double prop_N
    {
        get { return _N; }
        set { _N = value; }
    }

    public double prop_CT
    {
        get { return _CT; }
        set { _CT = value; }
    }

    #endregion

    /// <summary>
    /// Filled in Page_Init and used to build the picture and drawing URLs. getMachinabilityFZ also
    /// checks it for two picture numbers that switch the Fz formula.
    /// </summary>
    string pictureNo;

    public myLornedorClassLibrary.Tools.UserThreadDetails clsUserDetails;

    #region Page Events

    /// <summary>
    /// Runs before Page_Load. It finds the picture number of the chosen ordering code, either in
    /// the holder table (with the inserts table as a fallback) or in the Tools table, depending on
    /// the family.
    /// </summary>
    protected void Page_Init(object sender, EventArgs e)
    {
        if (ConfigurationManager.AppSettings["Standalone"] == "true")
        {
            this.connectionString = Utilities.GetSAConn();
        }
        clsUserDetails = (myLornedorClassLibrary.Tools.UserThreadDetails)Session["UserDetails"];
        pictureNo = "";
        // Without the details Page_Load sends the user back (CheckRequiredSession).
        if (clsUserDetails == null) return;

        #region set picture no
        // Families 4, 9, 10, 11 and 13 look in the holder and insert tables. Every other family,
        // including 15, looks in the Tools table.
        if (clsUserDetails.FamilyId == 4 ||
            clsUserDetails.FamilyId == 9 ||
            clsUserDetails.FamilyId == 10 ||
            clsUserDetails.FamilyId == 11 ||
            clsUserDetails.FamilyId == 13)
        {

            OleDbConnection con1 = ConnectTODB.OpenConn();
            OleDbCommand thd1 = new OleDbCommand(" SELECT MilltoolsHolder_picNo "
                + "FROM MillToolsHolder "
                + "WHERE MillToolsHolder_OrderingCode = ?", con1);
            // OLE DB parameters are positional, so the name "?" only marks the single placeholder.
            thd1.Parameters.AddWithValue("?", SqlText(clsUserDetails.OrderCode));

            // Needs a matching holder row. A DBNull picture number turns into an empty string
            // here, which starts the inserts lookup below.
            pictureNo = thd1.ExecuteScalar().ToString();

            con1.Close();

            if (pictureNo == "")
            {
                con1 = ConnectTODB.OpenConn();

                thd1 = new OleDbCommand(" SELECT MilltoolsInserts_picNo "
                    + "FROM MilltoolsInserts "
                    + "WHERE MilltoolsInserts_OrderingCode = ?", con1);
                thd1.Parameters.AddWithValue("?", SqlText(clsUserDetails.OrderCode));

                // Convert.ToString gives an empty string for a missing row, so pictureNo can stay
                // "" and the image URLs become "~/Graphics_Data/toolPic/_pic.jpg".
                pictureNo = Convert.ToString(thd1.ExecuteScalar());

                con1.Close();
            }
        }
        else
        {
            OleDbConnection con1 = ConnectTODB.OpenConn();
            OleDbCommand thd1 = new OleDbCommand(" SELECT Tools_picNo "
                + "FROM Tools "
                + "WHERE Tools_OrderingCode = ?", con1);
            thd1.Parameters.AddWithValue("?", SqlText(clsUserDetails.OrderCode));

            pictureNo = thd1.ExecuteScalar().ToString();

            con1.Close();

        }
        #endregion

        // The picture is set only when a family description is in session. btnDrawing_Click later
        // swaps between this "_pic.jpg" URL and the "_draw.jpg" one, so both must be built the
        // same way.
        if (Session["SelectedFamilyDescription"] != null)
        {
            imgToolPic.ImageUrl = "~/Graphics_Data/toolPic/" + pictureNo + "_pic.jpg";
            btnDrawing.ImageUrl = "Graphics_Data/btns/eng/draw_R.gif";
        }
    }
    protected void Page_Load(object sender, EventArgs e)
    {
        (this.Master as CNCMaster).CheckRequiredSession("UserDetails");
        (this.Master as CNCMaster).SetHelpKey("PostProsesorFromCatalog");

        // Adds the hover images to the Next button.
        Utilities.ApplyImageHover(this.btnNext);

        (Master as CNCMaster).AddHistoryItem("", "NewCatalog.aspx", null);

        // Read again from session, because Page_Init only filled clsUserDetails. With no details
        // the rest of the load is skipped.
        UserThreadDetail = (tools.UserThreadDetails)Session["UserDetails"];


        if (UserThreadDetail == null)
            return;

        // The label text follows the product unit; any other enum value leaves the four unit
        // labels empty.
        string mmORinch = null;
        switch (UserThreadDetail.Product_mmORinch)
        {
            case tools.UserThreadDetails.e_Product_mmORinch.mm:
                mmORinch = "(mm)";
                break;

            case tools.UserThreadDetails.e_Product_mmORinch.inch:
                mmORinch = "(inch)";
                break;
        }
        // The diameter and length labels follow their own session flags, not the product unit.
        if (Convert.ToBoolean(Session["diameter_inch"]))
        {
            lblDiam.Text = "(inch)";
        }
        else
        {
            lblDiam.Text = "(mm)";
        }


        if (Convert.ToBoolean(Session["length_inch"]))
        {
            lblLOT.Text = "(inch)";
        }
        else
        {
            lblLOT.Text = "(mm)";
        }

        lblOverallMmInch.Text = mmORinch;
        lblCuttingMmInch.Text = mmORinch;
        lblSnakeMmInch.Text = mmORinch;
        lblLOCmmORinch.Text = mmORinch;

        str_OrderCode = UserThreadDetail.OrderCode;
        iFamilyId = UserThreadDetail.FamilyId;

        // These family ids take their dimensions from the Tools table through Tool.getDetails; all
        // others go through ToolsHolders below.
        if (iFamilyId == 1 || iFamilyId == 2 || iFamilyId == 5 || iFamilyId == 6
            || iFamilyId == 3 || iFamilyId == 7 || iFamilyId == 8 || iFamilyId == 12
            || iFamilyId == 14 || iFamilyId == 16 || iFamilyId == 17 || iFamilyId == 51)
        {
            // Family 51 is always loaded in mm. The others pass the enum member name, "mm" or
            // "inch", as the unit string.
            if (iFamilyId == 51)
            {
                tool.getDetails(str_OrderCode, "mm");
            }
            else
            {
                tool.getDetails(str_OrderCode, Enum.GetName(typeof(tools.UserThreadDetails.e_Product_mmORinch), UserThreadDetail.Product_mmORinch));
            }

            // For family 8 the D1 box, which shows Tools_dm in the metric branch, then shows
            // Tools_d.
            if (iFamilyId == 8)
            {
                tool.Tools_dm = tool.Tools_d;
            }
            // Nothing is filled when the ordering code was not found, so the dimension boxes keep
            // their markup values.
            if (tool.Tools_OrderingCode != null)
            {
                txtOrderCode.Text = tool.Tools_OrderingCode;
                // For an inch product, ordering codes with the listed prefixes and suffixes are
                // divided by 25.4 and rounded to 2 decimals; for example an LL of 60 is shown as
                // 2.36.
                if ((tools.UserThreadDetails.e_Product_mmORinch.inch == UserThreadDetail.Product_mmORinch))
                {
                    if (tool.Tools_OrderingCode.StartsWith("MTECQ")
                        || tool.Tools_OrderingCode.EndsWith("MJ")
                        || tool.Tools_OrderingCode.EndsWith("UNJ")
                        || tool.Tools_OrderingCode.EndsWith("UNJ*")
                        || (tool.Tools_OrderingCode.StartsWith("MTECI")
                        && !tool.Tools_OrderingCode.EndsWith("ACME")
                        && !tool.Tools_OrderingCode.Contains("ISO")))
                    {
                        txtL.Text = Math.Round((tool.Tools_LL / 25.4), 2).ToString();
                        txtD1.Text = Math.Round((tool.Tools_d / 25.4), 2).ToString();
                        txtD.Text = Math.Round((tool.Tools_DD / 25.4), 2).ToString();
                        TxtLOCl.Text = Math.Round((tool.Tools_l / 25.4), 2).ToString();
                    }
                    else if (iFamilyId == 51)
                    {
                        txtL.Text = (tool.Tools_LL / 25.4).ToString("0.000");
                        txtD.Text = (tool.Tools_DD / 25.4).ToString("0.000");
                        txtD1.Text = (tool.Tools_dm / 25.4).ToString("0.000");
                        TxtLOCl.Text = (tool.Tools_l / 25.4).ToString("0.000");
                    }
                    else
                    {
                        // All other inch products show the stored values as they are.
                        txtL.Text = tool.Tools_LL.ToString();
                        txtD1.Text = tool.Tools_d.ToString();
                        txtD.Text = tool.Tools_DD.ToString();
                        TxtLOCl.Text = tool.Tools_l.ToString();
                    }
                    // These ordering codes show the snake length in mm even for an inch product.
                    if (tool.Tools_OrderingCode.StartsWith("MTECZ")
                        || tool.Tools_OrderingCode.StartsWith("MTECI")
                        || tool.Tools_OrderingCode.EndsWith("MJ")
                        || tool.Tools_OrderingCode.EndsWith("UNJ")
                        || tool.Tools_OrderingCode.EndsWith("UNJ*"))
                    {
                        lblSnakeMmInch.Text = "(mm)";
                    }
                }
                else
                {
                    // Metric product: family 51 with thread profile 3 or 7 shows the plain fields;
                    // all others show the _mm fields. D1 shows Tools_dm in both cases.
                    if (iFamilyId == 51 && (tool.ThreadProfile_Id == 3 || tool.ThreadProfile_Id == 7))
                    {
                        txtL.Text = tool.Tools_LL.ToString();
                        txtD.Text = tool.Tools_DD.ToString();
                        txtD1.Text = tool.Tools_dm.ToString();
                        TxtLOCl.Text = tool.Tools_l.ToString();
                    }
                    else
                    {
                        // Tools_dm has no _mm variant here, so D1 is shown without conversion.
                        txtL.Text = tool.Tools_LL_mm.ToString();
                        txtD.Text = tool.Tools_DD_mm.ToString();
                        txtD1.Text = tool.Tools_dm.ToString();
                        TxtLOCl.Text = tool.Tools_l_mm.ToString();
                    }
                }
            }
        }
        else
        {
            // Holder path: the dimensions come from ToolsHolders, and the matching insert code is
            // looked up afterwards.
            toolholder.getDetails(str_OrderCode);
            if (toolholder.MillToolsHolder_OrderingCode != null)
            {
                txtOrderCode.Text = toolholder.MillToolsHolder_OrderingCode;
                // An inch product shows the plain holder fields and a metric product the _mm
                // fields; any other unit value leaves the boxes unchanged.
                if ((tools.UserThreadDetails.e_Product_mmORinch.inch == UserThreadDetail.Product_mmORinch))
                {
                    txtL.Text = toolholder.MillToolsHolder_L.ToString();
                    txtD.Text = toolholder.MillToolsHolder_D.ToString();
                    txtD1.Text = toolholder.MillToolsHolder_D1.ToString();
                    TxtLOCl.Text = toolholder.MillToolsHolder_L1.ToString();
                }
                else if ((tools.UserThreadDetails.e_Product_mmORinch.mm == UserThreadDetail.Product_mmORinch))
                {
                    txtL.Text = toolholder.MillToolsHolder_L_mm.ToString();
                    txtD.Text = toolholder.MillToolsHolder_D_mm.ToString();
                    txtD1.Text = toolholder.MillToolsHolder_D1_mm.ToString();
                    TxtLOCl.Text = toolholder.MillToolsHolder_L1_mm.ToString();
                }
            }

            #region SQLStatmentQueryToGetInsert

            // Builds the query that finds an insert for the holder.
            string strSQl2 = string.Empty;
            // Values are added in the order of the "?" marks in strSQl2, because OLE DB binds them
            // by position.
            List<string> sqlParams2 = new List<string>();

            // Families other than 13 join inserts to holders on the A column. Pitch and thread
            // profile id are pasted into the text as numbers; only the ordering code goes through
            // a parameter.
            if (UserThreadDetail.FamilyId != 13)
            {
                strSQl2 = "SELECT a.MillToolsInserts_OrderingCode as [Ordering Code]"
                + "FROM MillToolsInserts a ,MillToolsHolder b "
                + "WHERE a.MillToolsInserts_A = b.MillToolsHolder_A "
                + "AND MillToolsInserts_Pitch ="
                + clsUserDetails.Tpi +
                    " AND MillToolsInserts_ThreadProfile_id="
                    + clsUserDetails.ThreadProfileId +
                    " AND MillToolsHolder_OrderingCode = ?";
                sqlParams2.Add(SqlText(clsUserDetails.OrderCode));

                // The In/Ex filter: for the listed profile and family pairs only inserts marked
                // INEX match; family 4 with NPS or NPSF only IN; otherwise inserts marked with the
                // user's InEx value or INEX.
                if (((clsUserDetails.ThreadProfile == "NPT") || (clsUserDetails.ThreadProfile == "NPTF")
                    || (clsUserDetails.ThreadProfile == "BSPT") || (clsUserDetails.ThreadProfile == "BSP")
                    || (clsUserDetails.ThreadProfile == "WHIT")) && (clsUserDetails.FamilyId == 4))
                {
                    strSQl2 += " AND MillToolsInserts_In_Ex='INEX'";
                }
                else if (((clsUserDetails.ThreadProfile == "BSPT") || (clsUserDetails.ThreadProfile == "WHIT") || (clsUserDetails.ThreadProfile == "BSP")) && (clsUserDetails.FamilyId == 9))
                {
                    strSQl2 += " AND MillToolsInserts_In_Ex='INEX'";
                }
                else if ((clsUserDetails.ThreadProfile == "WHIT") && (clsUserDetails.FamilyId == 11))
                {
                    strSQl2 += " AND MillToolsInserts_In_Ex='INEX'";
                }
                else if ((((clsUserDetails.ThreadProfile == "WHIT") || (clsUserDetails.ThreadProfile == "BSP")) && (clsUserDetails.FamilyId == 10)))
                {
                    strSQl2 += " AND MillToolsInserts_In_Ex='INEX'";
                }
                else
                {
                    if (((clsUserDetails.ThreadProfile == "NPS") || (clsUserDetails.ThreadProfile == "NPSF")) &&
                        (clsUserDetails.FamilyId == 4))
                    {
                        strSQl2 += " AND MillToolsInserts_In_Ex='IN'";
                    }
                    else
                    {
                        // This second "?" must come after the ordering code's, matching the order
                        // of sqlParams2.
                        strSQl2 += " AND (MillToolsInserts_In_Ex = ?" +
                            " OR MillToolsInserts_In_Ex='INEX')";
                        sqlParams2.Add(SqlText(clsUserDetails.InEx));
                    }
                }
            }
            else
            {
                // Family 13 uses a mapping table, and the leading "%" matches any holder code that
                // ends with the user's ordering code.
                strSQl2 = "SELECT MTIOrderCode,MTIExcept FROM MTHtoMTI"
                + " WHERE MTHOrderCode like ?";
                sqlParams2.Add("%" + clsUserDetails.OrderCode);
            }


            #endregion SQLStatmentQueryToGetInsert

            OleDbConnection con2 = ConnectTODB.OpenConn();
            OleDbCommand thd2 = new OleDbCommand(strSQl2, con2);
            // Each value is bound in list order to the next "?" of the query.
            foreach (string sqlParam in sqlParams2)
            {
                thd2.Parameters.AddWithValue("?", sqlParam);
            }
            // Only the families other than 13 run the insert query. ExecuteScalar takes the first
            // column of the first row, so with several matching inserts the database's row order
            // decides which one is used.
            if (UserThreadDetail.FamilyId != 13)
            {
                if (clsUserDetails.OrderInsert == null)
                {
                    // No matching insert leaves the code null, as it was.
                    clsUserDetails.OrderInsert = thd2.ExecuteScalar() as string;
                }
                else
                {
                    tools.Tools_Inserts insert = new tools.Tools_Inserts();

                    string[][] arrInsert = null;

                    if (clsUserDetails.OrderInsert == null)
                    {
                        insert.ParseData(thd2.ExecuteScalar().ToString(),
                                string.Empty, string.Empty,
                                0, 0,
                                clsUserDetails.ThreadProfileId,
                                clsUserDetails.Tpi,
                                clsUserDetails.InEx,
                                ref arrInsert);
                        clsUserDetails.OrderInsert = arrInsert[0][0];
                    }
                }
            }
            // The connection stays open across both branches and is closed here.
            con2.Close();
        }

        // Thread length and diameter are shown in the unit the user chose for each: mm with three
        // decimals, inch with four, for example 0.5 becomes "0.5000".
        txtThread.Text = UserThreadDetail.ThreadProfile.ToString();
        if (UserThreadDetail.Length_depthOfThreadRbtn == tools.UserThreadDetails.e_Product_mmORinch.mm)
        {
            txtLength.Text = UserThreadDetail.Length_depthOfThread_mm.ToString("0.000");
        }
        else
        {
            txtLength.Text = UserThreadDetail.Length_depthOfThread_Inch.ToString("0.0000");
        }
        if (UserThreadDetail.ThreadODRbtn == tools.UserThreadDetails.e_Product_mmORinch.mm)
        {
            txtDiameter.Text = UserThreadDetail.ThreadOD_mm.ToString("0.000");
        }
        else
        {
            txtDiameter.Text = UserThreadDetail.ThreadOD_Inch.ToString("0.0000");
        }
        txtTPI.Text = UserThreadDetail.Tpi.ToString();
        txtInEx.Text = UserThreadDetail.InEx.ToString();

        // Rebuilt from the radio list, whose state survives postbacks, so the display unit is
        // known again before any change handler runs.
        if (rdbMmInch.SelectedIndex == 0)
        {
            whichRbtisPress = "mm";
        }
        else
        {
            whichRbtisPress = "inch";
        }

        // On the first load only, the carbide grade combo is preset and usually locked by family;
        // on postbacks the user's choice in view state is kept.
        if (!IsPostBack)
        {
            switch (UserThreadDetail.FamilyId)
            {
                // Family 15 locks the combo without choosing a value.
                case 15:
                    {
                        cmbMT.Enabled = false;
                        break;
                    }
                // These families leave the combo enabled and unchanged.
                case 1:
                case 2:
                case 5:
                case 6:
                case 12:
                case 13:
                case 16:
                    {
                        break;
                    }
                case 7:
                    {
                        cmbMT.Enabled = false;
                        cmbMT.SelectedValue = "2";
                        break;
                    }
                case 14:
                case 17:
                    {
                        cmbMT.Enabled = false;
                        cmbMT.SelectedValue = "5";
                        break;
                    }
                // Family 3 picks value "6" for thread profiles 10 and 11 and value "1" for all
                // others.
                case 3:
                    if (clsUserDetails.ThreadProfileId == 10 || clsUserDetails.ThreadProfileId == 11)
                    {
                        cmbMT.SelectedValue = "6";
                    }
                    else
                    {
                        cmbMT.SelectedValue = "1";
                    }
                    cmbMT.Enabled = false;
                    break;
                // Family 8 chooses by the ordering code suffix. For A60 a "<MT11>" tag in the tool
                // remarks picks "5", otherwise "6". A55 picks "5", and every other code picks "1".
                case 8:
                    if (clsUserDetails.OrderCode.EndsWith("A60"))
                    {
                        if ((tool.Tools_Remarks != null) && tool.Tools_Remarks.Contains("<MT11>"))
                        {
                            cmbMT.SelectedValue = "5";
                        }
                        else
                        {
                            cmbMT.SelectedValue = "6";
                        }
                    }
                    else if (clsUserDetails.OrderCode.EndsWith("A55"))
                    {
                        cmbMT.SelectedValue = "5";
                    }
                    else
                    {
                        cmbMT.SelectedValue = "1";
                    }
                    cmbMT.Enabled = false;
                    break;
                case 4:
                case 9:
                case 10:
                case 11:
                case 51:
                    cmbMT.Enabled = false;
                    cmbMT.SelectedValue = "1";
                    break;
                // Any unlisted family keeps the combo enabled but disables the items at positions
                // 0, 1, 4 and 5 and preselects value "3".
                default:
                    {
                        cmbMT.Items[0].Enabled = false;
                        cmbMT.Items[1].Enabled = false;
                        cmbMT.Items[4].Enabled = false;
                        cmbMT.Items[5].Enabled = false;
                        cmbMT.Enabled = true;
                        cmbMT.SelectedValue = "3";
                        break;
                    }
            }
        }

        // Index 0 is the blank item inserted at the top of the material list, so machinability and
        // Next stay disabled until a real material is chosen.
        if (cmbMaterialG.SelectedIndex == 0)
        {
            cmbMachinability.Enabled = false;
            this.btnNext.Enabled = false;
        }
        else
        {
            cmbMachinability.Enabled = true;
            this.btnNext.Enabled = true;
        }

        // Copied on every request, before the material list is bound on first load.
        UserThreadDetail.materialNo = cmbMaterialG.Text;

        if (!IsPostBack)
        {
            // Restores the selections btnNext_Click saved, for example when the user comes back to
            // this page. Convert.ToInt32 of a missing value gives 0, so it is the null test that
            // excludes an absent key. The markers are then reset so a later first load starts
            // fresh.
            if ((Convert.ToInt32(Session["cmbMaterialId"]) > -1) && (Session["cmbMaterialId"] != null))
            {
                cmbMaterialG.SelectedIndex = System.Convert.ToInt32(Session["cmbMaterialId"]);
                cmbMachinability.SelectedIndex = System.Convert.ToInt32(Session["cmbcmbMachinability"]);
                Session["cmbMaterialId"] = -1;
                Session["cmbcmbMachinability"] = 4;
            }
            else
            {
                cmbMaterialG.SelectedIndex = -1;
                // Without saved values, machinability starts at index 4.
                cmbMachinability.SelectedIndex = 4;
            }

            // Text for the client-side warning, read from the language table.
            string sMessage = Utilities.GetLanguageText("CncPost_Warning");

            // Families 7 and 14 and external threads get no warning. For the rest, picking
            // material value 10, 11 or 14 shows the alert in the browser.
            if (UserThreadDetail.FamilyId != 7 && UserThreadDetail.FamilyId != 14 && UserThreadDetail.InEx != "EX")
            {

                cmbMaterialG.Attributes["onChange"] = "if(this.value == 10 || this.value == 11 || this.value == 14) alert('" +
                    sMessage + "');";
            }

            // Binds the materials allowed for this family, then fills the cutting data for the
            // restored selection. Any exception only shows its message to the user.
            try
            {
                // Create a new connection
                con = new OleDbConnection(this.connectionString);

                // Open the connection
                con.Open();

                // Set the SQL string
                selectSQL = "SELECT Material_Name, Material_Id FROM Materials a, " +
                    "CarbidegradesANDspeedSelection b WHERE a.Material_Id = b.Materials_Id " +
                    "AND b.Family_Id = " + UserThreadDetail.FamilyId;

                // Initialize the command.  Tell it the query and
                // the connection to use
                cmd = new OleDbCommand(selectSQL, con);

                // Tell the command this is text, will be an SQL query
                cmd.CommandType = CommandType.Text;

                // DataBind reads the whole reader, which is why the connection can only be closed
                // after it.
                cmbMaterialG.DataSource = cmd.ExecuteReader();
                cmbMaterialG.DataValueField = "Material_Id";
                cmbMaterialG.DataTextField = "Material_Name";
                cmbMaterialG.DataBind();

                // Close the connection
                con.Close();

                // The blank first item has value "-1"; the change handlers test for that value and
                // for index 0 to mean "no material".
                cmbMaterialG.Items.Insert(0, new ListItem("", "-1"));

                // Runs the material and machinability handlers directly, so the cutting data and
                // cycle time are filled on the first load. With the blank item selected, the
                // material handler hides and clears the cutting data table.
                this.cmbMaterialG_SelectedIndexChanged(sender, e);
                this.cmbMachinability_SelectedIndexChanged(sender, e);


                txtMT.ReadOnly = true;

                // Checked again because the handlers above may have changed the selection after
                // the earlier check.
                if (cmbMaterialG.SelectedIndex == 0)
                {
                    cmbMachinability.Enabled = false;
                    this.btnNext.Enabled = false;
                }
                else
                {
                    cmbMachinability.Enabled = true;
                    this.btnNext.Enabled = true;
                }

                if (Convert.ToString(Session["TpiPichSize"]) != null)
                {
                    lblTpi.Text = Convert.ToString(Session["TpiPichSize"]);
                }
            }
            catch(Exception ex)
            {
                // Shows the exception message to the user; the page still renders with what was
                // filled so far.
                Utilities.Show(ex.Message);
            }
        }
    }

    #endregion Page Events


    #region Events

    /// <summary>
    /// let the cutting data text boxes post back on every key stroke
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    protected void Page_PreRender(object sender, EventArgs e)
    {
        // Done in PreRender so the final ClientID is used. Each key press records that box's id in
        // _elementToFocusId and then fires its change handler.
        this.txtCD_Vc.Attributes["onkeyup"] = String.Format("_elementToFocusId = '{0}'; this.onchange();", txtCD_Vc.ClientID);
        this.txtCD_Fz.Attributes["onkeyup"] = String.Format("_elementToFocusId = '{0}'; this.onchange();", txtCD_Fz.ClientID);
    }


    /// <summary>
    /// Feed per minute from spindle speed, feed per tooth and tooth count; for example 1000 × 0.05
    /// × 3 = 150.
    /// </summary>
    private double Vf(int N, double Fz, int Z)
    {
        return N * Fz * Z;
    }

    /// <summary>
    /// calculate N
    /// </summary>
    /// <param name="Vc"></param>
    /// <param name="D"></param>
    /// <returns></returns>
    private double N(double Vc, double D)
    {
        // Spindle speed in rpm from Vc and the tool diameter, N = Vc × 1000 / (π × D), rounded to
        // one decimal. For example Vc 100 m/min and D 10 mm give 3183.1.
        double d_N = -1;
        // A metric product takes D in mm; an inch product's D is multiplied by 25.4 first, so D
        // 0.5 becomes 12.7 mm and gives 2506.4 at Vc 100.
        if (UserThreadDetail.Product_mmORinch == tools.UserThreadDetails.e_Product_mmORinch.mm)
        {
            if (whichRbtisPress == "mm")
            {
                d_N = Math.Round((Vc * 1000) / (Math.PI * D), 1);
            }
            else
            {
                // With the inch display, Vc is in ft/min and is divided by 3.2808 to get m/min, so
                // 328.08 gives the same result as 100.
                d_N = Math.Round(((Vc / 3.2808) * 1000) / (Math.PI * D), 1);
            }
        }
        else
        {
            if (whichRbtisPress == "mm")
            {
                d_N = Math.Round((Vc * 1000) / (Math.PI * (D * 25.4)), 1);
            }
            else
            {
                d_N = Math.Round(((Vc / 3.2808) * 1000) / (Math.PI * (D * 25.4)), 1);
            }
        }
        return d_N;

    }

    /// <summary>
    /// calculate Number Of Enteries
    /// if pitch is 0 set to 1
    /// else depandtOthreed/(Z*pitch), at least 2
    /// </summary>
    /// <param name="LengthOfThread_inMM"> length Of Thread_inMM</param>
    /// <param name="NumberOfFlutes"> number Of flutes</param>
    /// <param name="pitch"> pitch</param>
    /// <param name="threadId">thread id: 1 for meteric</param>
    /// <returns> number of enteries</returns>
    private int NumberOfEnteries(double LengthOfThread_inMM, byte NumberOfFlutes, double pitch, int threadId)
    {
        // Returns 1 for a zero pitch. Otherwise it divides the length by flutes × pitch, raises
        // results below 2 to 2, and rounds the rest to the nearest whole number.
        int numOfEnteries = -1;
        if (pitch != 0)
        {
            // For threads other than id 1 the pitch argument is a TPI count and becomes a pitch in
            // mm, for example 20 TPI gives 1.27.
            if (threadId != 1)
                pitch = 25.4 / pitch;
            // For example length 20, 2 flutes and pitch 1.5 give 6.67, which becomes 7.
            double dNumOfEnteries = LengthOfThread_inMM / (NumberOfFlutes * pitch);
            if (dNumOfEnteries < 2)
                numOfEnteries = 2;
            else
                numOfEnteries = Convert.ToInt16(dNumOfEnteries);
        }
        else
        {
            numOfEnteries = 1;
        }
        return numOfEnteries;

    }

    /// <summary>
    /// calculate number of enteries by the tool family
    /// </summary>
    /// <returns>number of enteries, at least 1; -1 if the thread is deeper than L1</returns>
    private int NumberOfEnteries()
    {
        // The count depends on the family: 1 for the first group, a pitch-based count for the
        // second and third, and at least 1 for all, except the -1 returned when the thread is
        // deeper than L1.
        int retVal = 0;
        double pitch = 0;

        switch (iFamilyId)
        {
            // These families always take a single entry.
            case 1:
            case 2:
            case 5:
            case 6:
            case 12:
                {
                    retVal = 1;
                    break;
                }

            // For profiles 1 and 10, Tpi already holds the pitch in mm; for all other profiles
            // 25.4 / Tpi converts it.
            case 3:
            case 7:
            case 8:
            case 11:
            case 16:
            case 17:
                {
                    pitch = UserThreadDetail.Tpi;
                    if (UserThreadDetail.ThreadProfileId == 1 || UserThreadDetail.ThreadProfileId == 10)
                    {
                        pitch = UserThreadDetail.Tpi;
                    }
                    else if (UserThreadDetail.ThreadProfileId != 1 && UserThreadDetail.ThreadProfileId != 10)
                    {
                        pitch = 25.4 / UserThreadDetail.Tpi;
                    }

                    // One less than the number of whole pitches in the thread depth. For example
                    // depth 12 and pitch 1.5 give ceil(8) - 1 = 7, and 20 TPI (pitch 1.27) gives
                    // ceil(9.45) - 1 = 9.
                    retVal = (int)Math.Ceiling((UserThreadDetail.Length_depthOfThread_mm / pitch)) - 1;

                    break;
                }

            // Holder families compare the thread depth with the holder's L1 and divide by pitch ×
            // insert teeth.
            case 4:
            case 9:
            case 10:
            case 13:
                {
                    double snakeLengthOfTap;

                    // An inch product's L1 is passed through mainFun.CMm before the comparison
                    // with the depth in mm.
                    if (UserThreadDetail.Product_mmORinch == tools.UserThreadDetails.e_Product_mmORinch.inch)
                    {
                        snakeLengthOfTap = myLornedorClassLibrary.modMain.mainFun.CMm(toolholder.MillToolsHolder_L1);
                    }
                    else
                    {
                        snakeLengthOfTap = toolholder.MillToolsHolder_L1;
                    }

                    if (UserThreadDetail.Length_depthOfThread_mm > snakeLengthOfTap)
                    {
                        Utilities.Show("L1 < depthOfThread");
                        // Returns before the lower clamp below, so callers get -1 here.
                        return -1;
                    }
                    int N = 0;
                    pitch = UserThreadDetail.Tpi;

                    if (iFamilyId != 13)
                    {

                        // The insert tooth count Z is looked up by the holder's A value, the raw
                        // Tpi value as pitch, the profile and In/Ex, accepting INEX or the user's
                        // value. InEx has its quotes doubled because it is pasted into the text.
                        string sqlZ = "SELECT MillToolsInserts_Z as Z FROM MillToolsInserts WHERE MillToolsInserts_A=" + toolholder.MillToolsHolder_A +
                            " And MillToolsInserts_Pitch =" + pitch + " AND MillToolsInserts_ThreadProfile_Id=" + UserThreadDetail.ThreadProfileId +
                            " And (MillToolsInserts_In_Ex = 'INEX' OR MillToolsInserts_In_Ex = '" + SqlText(UserThreadDetail.InEx).Replace("'", "''") + "')";

                        N = dataFunction.bringVal(sqlZ, true);
                    }
                    else
                    {
                        // Family 13 counts as one tooth.
                        N = 1;
                    }

                    if (UserThreadDetail.ThreadProfileId == 1 || UserThreadDetail.ThreadProfileId == 10)
                    {
                        pitch = UserThreadDetail.Tpi;
                    }
                    else if (UserThreadDetail.ThreadProfileId != 1 && UserThreadDetail.ThreadProfileId != 10)
                    {
                        pitch = 25.4 / UserThreadDetail.Tpi;
                    }

                    // For example depth 12, pitch 1.5 and Z 2 give ceil(4) = 4 entries.
                    retVal = (int)Math.Ceiling((UserThreadDetail.Length_depthOfThread_mm) / (pitch * N));

                    break;
                }
        }
        // The lower clamp also gives unlisted families, which leave retVal at 0, one entry.
        if (retVal < 1)
        {
            retVal = 1;
        }
        return retVal;
    }

    /// <summary>
    /// calculate cycly time by the number of enteries
    /// </summary>
    /// <param name="dth"> Depth of thread</param>
    /// <param name="Vf">Vf</param>
    /// <returns> cycle time calcilated by ts/vf*convert</returns>
    private double CycleTime(double dth, double Vf)
    {
        int iEntenries;

        // Cycle time = the fixed factor × length × entries / Vf, rounded to 2 decimals, with Vf in
        // mm/min.
        switch (iFamilyId)
        {


            case 4:
            case 9:
            case 10:
            case 13:
                iEntenries = NumberOfEnteries();
                // Holder families use the session thread depth in mm instead of dth.
                return Math.Round((3.8955748904513436 * UserThreadDetail.Length_depthOfThread_mm * iEntenries / Vf), 2);


            case 3:
            case 7:
            case 8:
            case 11:
            case 16:
            case 17:
                iEntenries = NumberOfEnteries();
                return Math.Round((3.8955748904513436 * dth * iEntenries / Vf), 2);

            default:
                // For example dth 10 and Vf 477 give 38.956 / 477 = 0.08.
                return Math.Round((3.8955748904513436 * dth * 1 / Vf), 2);
        }
    }

    /// <summary>
    /// calculate cycly time by the thread diameter and the number of enteries
    /// </summary>
    /// <param name="Vf">Vf</param>
    /// <returns> cycle time calcilated by ts/vf*convert</returns>
    private double CycleTime(double Vf)
    {
        int iEntenries;

        // Same formula as the two-argument version, but the length is always the thread outer
        // diameter in mm; the two listed family groups compute it the same way.
        switch (iFamilyId)
        {

            case 4:
            case 9:
            case 10:
            case 13:
                iEntenries = NumberOfEnteries();
                // This is the overload the Vf change handler calls, so it decides the cycle time
                // shown to the user.
                return Math.Round((3.8955748904513436 * UserThreadDetail.ThreadOD_mm * iEntenries / Vf), 2);


            case 3:
            case 7:
            case 8:
            case 11:
            case 16:
            case 17:
                iEntenries = NumberOfEnteries();
                return Math.Round((3.8955748904513436 * UserThreadDetail.ThreadOD_mm * iEntenries / Vf), 2);


            default:
                // Other families count one entry; for example OD 10 and Vf 477 give 0.08.
                return Math.Round((3.8955748904513436 * UserThreadDetail.ThreadOD_mm * 1 / Vf), 2);
        }
    }

    /// <summary>
    /// calculate the cycle time
    /// </summary>
    private void CycleTime()
    {
        // Does nothing unless the Vf box holds a number. The mm radio button decides whether the
        // value is used as is or first passed through mainFun.CMm.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Vf.Text))
        {
            if (rbtMm.Checked == true)
            {
                UserThreadDetail.CycleTime = CycleTime(UserThreadDetail.ThreadOD_mm, Convert.ToDouble(txtCD_Vf.Text));
            }
            else
            {
                //convert vf back to mm
                UserThreadDetail.CycleTime =
                    CycleTime(UserThreadDetail.ThreadOD_mm,
                    mainFun.CMm(Convert.ToDouble(txtCD_Vf.Text)));
            }
        }
    }

    /// <summary>
    /// validat fields:
    /// check empty fields
    /// check numeric fields
    /// check if the feed rate is bigger then maximum
    /// check if the spindle speed is bigger then maximum
    /// </summary>
    /// <returns></returns>
    private int validateFields()
    {
        // Checks run in a fixed order and the first failing rule gives the result; -1 means every
        // check passed.
        if (this.txtCD_Vc.Text == "" || this.txtCD_Fz.Text == "")
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eEmptyFields;
        }

        // The numeric test here fails only when both Vc and Fz are non-numeric.
        if (!Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Vc.Text) && !Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eNumericFields;
        }

        // A Vf above 35680 is reported before the Fz and spindle checks.
        if (Convert.ToDouble(this.txtCD_Vf.Text) > 35680)
            return (int)tools.UserThreadDetails.e_ValidateFields.evfPerMinWithOutSpindleSpeedMax;

        // Fz of at least 0.3 together with N above 12000 gives its own code, ahead of the two
        // single checks below.
        if (Convert.ToDouble(this.txtCD_Fz.Text) >= 0.3 && Convert.ToDouble(this.txtCD_N.Text) > 12000)
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eMilingMax;
        }

        if (Convert.ToDouble(this.txtCD_Fz.Text) >= 0.3)
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eFzBigger3;
        }

        if (Convert.ToDouble(this.txtCD_N.Text) > 12000)
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eSpindleSpeed12;
        }
        // The material check runs last, after the cutting values.
        if (cmbMaterialG.Text == "")
        {
            return (int)tools.UserThreadDetails.e_ValidateFields.eMaterialGroup;
        }
        return -1;
    }

    /// <summary>
    /// calculate vf
    /// </summary>
    /// <param name="i_N_RPM"></param>
    /// <param name="d_Fz"></param>
    /// <returns></returns>
    private double txtVf(int i_N_RPM, double d_Fz)
    {
        // Vf = N × cutting edges × Fz. The edge count is the holder's number of inserts for the
        // holder families and the tool's flutes for all others.
        int iInsertsNumber;
        if (iFamilyId == 4 || iFamilyId == 9 || iFamilyId == 10 || iFamilyId == 11 || iFamilyId == 13)
        {
            iInsertsNumber = toolholder.MillToolsHolder_NoOfInserts;
        }
        else
        {
            // For example N 3183, 3 flutes and Fz 0.05 give 477.45, which shows as 477 in the mm
            // display.
            iInsertsNumber = tool.Tools_NoOfFlutes;
        }

        // Whole mm/min; inch/min keep 3 decimals, as the unit switch shows them.
        return Math.Round(i_N_RPM * iInsertsNumber * d_Fz, whichRbtisPress == "mm" ? 0 : 3);
    }

    /// <summary>
    /// calculate spindle speed
    /// </summary>
    private void txtN()
    {
        // Needs numeric Vc and tool diameter; otherwise the N box keeps its old text.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Vc.Text) && Microsoft.VisualBasic.Information.IsNumeric(this.txtD.Text))
        {
            // N() already rounds to one decimal; this rounds again to whole rpm, so 3183.1 becomes
            // 3183.
            double iN = Math.Round(N(Convert.ToDouble(txtCD_Vc.Text), Convert.ToDouble(txtD.Text)), 0);
            // Speeds above 12000 are still written to the box, and an alert script from the
            // language table is added for the browser.
            if (iN > 12000)
            {
                this.txtCD_N.Text = iN.ToString();
                string errormsg = "<script type='text/javascript'>alert('" + Utilities.GetLanguageText("CncPost_msgN") +  "');</script>";
                ScriptManager.RegisterClientScriptBlock(this, typeof(Page), "alert", errormsg, false);
            }
            else
            {
                this.txtCD_N.Text = iN.ToString();
            }
        }
    }

    //chenge machinablity by material selected
    protected void cmbMT_SelectedIndexChanged(object sender, EventArgs e)
    {
        // With the blank material selected there is nothing to look up.
        if(cmbMaterialG.SelectedIndex == 0)
        {
            return;
        }
        // Changing the carbide grade resets machinability to value "5". Vc then depends on the
        // grade, because getMachinabilityVC scales for IC928. Its m/min are shown in ft/min while
        // the display is in inch.
        cmbMachinability.SelectedValue = "5";
        txtCD_Vc.Text = getMachinabilityVcShown();  //fill Vc matrial
        // Chains on to spindle speed, Vf and cycle time.
        txtCD_Vc_TextChanged(sender, e);
        valVC = Convert.ToDouble(txtCD_Vc.Text);  //convert vc string to double
    }
    //change material by family selected
    protected void cmbMaterialG_SelectedIndexChanged(object sender, EventArgs e)
    {
        // The table values are metric, so the display is switched back to mm before they are
        // filled in unconverted.
        rbtMm.Checked = true;                       //set the display to be in mm
        rdbMmInch.SelectedIndex = 0;
        whichRbtisPress = "mm";
        lblmMin.Visible = lblmmMin.Visible = lblmmTooth.Visible = true;
        lblftMin.Visible = lblinchMin.Visible = lblinchTooth.Visible = false;

        // A real material fills Fz, then Vc, then refreshes N, Vf and cycle time; the blank item
        // hides and clears the cutting data.
        if (cmbMaterialG.SelectedItem.Value != "-1")
        {
            // Fz is filled first, so the Vf worked out here uses the N already in the box; the Vc
            // step below then sets a new N and works out Vf again.
            this.txtCD_Fz.Text = getMachinabilityFZ(); //fill Fz matrial
            this.txtCD_Fz_TextChanged(sender, e);          //claulate vf
            switch (iFamilyId)
            {
                case 4:
                case 9:
                case 10:
                case 11:
                case 13:
                    {
                        // Holder families fill Vc only when the machinability item text is a
                        // number.
                        if (Microsoft.VisualBasic.Information.IsNumeric(this.cmbMachinability.SelectedItem.Text))
                        {
                            txtCD_Vc.Text = getMachinabilityVC();  //fill Vc matrial
                            txtCD_Vc_TextChanged(sender, e);        //clauclate N (spindle speed), Vf
                            valVC = Convert.ToDouble(txtCD_Vc.Text);  //convert vc string to double
                        }
                        break;
                    }
                case 1:
                case 2:
                case 3:
                case 5:
                case 6:
                case 7:
                case 8:
                case 12:
                case 14:
                case 16:
                case 17:
                case 51:
                    {
                        txtCD_Vc.Text = getMachinabilityVC();  //fill Vc matrial                       
                        txtCD_Vc_TextChanged(sender, e);        //clauclate N (spindle speed), and Vf
                        valVC = Convert.ToDouble(txtCD_Vc.Text);  //convert vc string to double
                        break;
                    }
                // Family 15, like any unlisted family, keeps the Vc box as it is.
                case 15:
                    break;
            }

            lblCuttingDataHead.Style["display"] = "";
            tblCalcData.Style["display"] = "";
            // Runs the Vf and cycle time steps again, so they are up to date even when Vc was not
            // refilled.
            this.txtCD_N_TextChanged(sender, e);           //claulate vf
            this.txtCD_Vf_TextChanged(sender, e);          //claulate vf
        }
        else
        {
            this.lblCuttingDataHead.Style["display"] = "none";
            this.tblCalcData.Style["display"] = "none";
            this.txtCD_Vc.Text = "";
            this.txtCD_Fz.Text = "";
            this.txtCD_N.Text = "";
            this.txtCD_Vf.Text = "";
        }
    }
    //clac data continues
    protected void btnNext_Click(object sender, EventArgs e)
    {
        // Copies the cutting data into the session details, sets the grade from the combo and
        // stores metric copies of Vf, Vc and Fz.
        if (UserThreadDetail != null)
        {
            UserThreadDetail.Machinability = cmbMachinability.SelectedIndex;
            // Each grade combo value from 1 to 6 maps to one MaterialCarbideGrade member; value 4
            // depends on whether the family is 9. Any other value keeps the grade already stored.
            if (cmbMT.SelectedValue == "4")
            {
                if (UserThreadDetail.FamilyId == 9)
                    UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC908;
                else
                    UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC908KP;
            }
            else if (cmbMT.SelectedValue == "2")
            {
                UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC907;
            }
            else if (cmbMT.SelectedValue == "1")
            {
                UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC908KR1;
            }
            else if (cmbMT.SelectedValue == "3")
            {
                UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC908;
            }
            else if (cmbMT.SelectedValue == "5")
            {
                UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC928;
            }
            else if (cmbMT.SelectedValue == "6")
            {
                UserThreadDetail.MaterialCarbideGrade = tools.UserThreadDetails.e_MaterialCarbideGrade.IC997;
            }
            // The list starts with the blank item, so the first real material (index 1) is stored
            // as id 2.
            UserThreadDetail.MaterialGruopId = cmbMaterialG.SelectedIndex + 1;
            UserThreadDetail.MaterialGruop = cmbMaterialG.SelectedItem.ToString();
            // Vc and N are cut to whole numbers; Fz and Vf keep their decimals.
            UserThreadDetail.Vc = (int)Convert.ToDouble(txtCD_Vc.Text);
            UserThreadDetail.Fz = Convert.ToDouble(txtCD_Fz.Text);
            UserThreadDetail.N = (int)Convert.ToDouble(txtCD_N.Text);
            UserThreadDetail.Vf = Convert.ToDouble(txtCD_Vf.Text);
            UserThreadDetail.OrderCode = txtOrderCode.Text;
            valVf = UserThreadDetail.Vf;
            valVC = UserThreadDetail.Vc;
            valFZ = UserThreadDetail.Fz;
            // With the inch display, the metric copies are converted back; for example Vf 18.78
            // gives 477.012, Vc 330 gives (int)100.58 = 100, and Fz 0.00394 gives 0.100076.
            if (rdbMmInch.SelectedIndex == 0)
            {
                UserThreadDetail.CNC_CuttingData_mmORinch = tools.UserThreadDetails.e_Product_mmORinch.mm;
                UserThreadDetail.VfMM = valVf;
                UserThreadDetail.VcMM = (int)valVC;
                UserThreadDetail.FzMM = valFZ;
            }
            else
            {
                UserThreadDetail.CNC_CuttingData_mmORinch = tools.UserThreadDetails.e_Product_mmORinch.inch;
                UserThreadDetail.VfMM = valVf * 25.4;
                UserThreadDetail.VcMM  = (int)(valVC / 3.2808);
                UserThreadDetail.FzMM = valFZ * 25.4;
            }
        }
        // Uses the unit on display, not the radio list index checked above.
        if (whichRbtisPress == "mm")
        {
            UserThreadDetail.CNC_Post_mmORinch_Data = "mm";
        }
        else
        {
            UserThreadDetail.CNC_Post_mmORinch_Data = "inch";
        }
        Session["UserDetails"] = UserThreadDetail;
        // Stored one below the selected index. Page_Load uses it on a later first load to restore
        // the material and machinability selections.
        Session["cmbMaterialId"] = cmbMaterialG.SelectedIndex - 1;
        Session["cmbcmbMachinability"] = cmbMachinability.SelectedIndex;
        Session["ToolDiam"] = this.txtD.Text;
        Session["ToolDetails"] = tool;
        // Redirect ends the response, so the session values must be written before it.
        Response.Redirect("SysRequirement.aspx");
    }

    //Re calculatet the vf
    protected void txtCD_Fz_TextChanged(object sender, EventArgs e)
    {
        // Works out Vf again from the N box, cut to whole rpm, and the new Fz, then updates the
        // cycle time.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_N.Text) && Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
        {
            int N = (int)Convert.ToDouble(this.txtCD_N.Text);
            double Fz = Convert.ToDouble(this.txtCD_Fz.Text);
            this.txtCD_Vf.Text = txtVf(N, Fz).ToString();
            this.txtCD_Vf_TextChanged(sender, e);
        }
        // Records Fz even when N is not numeric; prop_fz only takes metric values.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
        {
            valFZ = Convert.ToDouble(this.txtCD_Fz.Text);
            if (whichRbtisPress == "mm")
            {
                prop_fz = valFZ;
            }
        }
    }
    //Re calculatet the vf
    protected void txtCD_N_TextChanged(object sender, EventArgs e)
    {
        // Same Vf step as the Fz handler, starting from an N change.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_N.Text) && Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
        {
            int N = (int)Convert.ToDouble(this.txtCD_N.Text);
            double Fz = Convert.ToDouble(this.txtCD_Fz.Text);
            this.txtCD_Vf.Text = txtVf(N, Fz).ToString();
            this.txtCD_Vf_TextChanged(sender, e);
        }
    }
    //change FEED RAT and CYCLE TIME to inch(by rbtInch)
    protected void rbtInch_Click(object sender, EventArgs e)
    {
        // Works only while the display is still in mm, so a second click cannot convert twice.
        // Only Fz is tested for a number; Vc and Vf are parsed as they stand.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text) && whichRbtisPress == "mm")
        {
            nfi.NumberDecimalDigits = 5;
            valFZ = Convert.ToDouble(this.txtCD_Fz.Text);
            valVC = Convert.ToDouble(this.txtCD_Vc.Text);
            valVf = Convert.ToDouble(this.txtCD_Vf.Text);
            // Fz in mm/tooth and Vf in mm/min are divided by 25.4, and Vc in m/min is multiplied
            // by 3.2808 to get ft/min. For example Fz 0.1, Vc 100 and Vf 500 become 0.00394,
            // 328.08 and 19.685.
            valFZ = valFZ / 25.4;
            valVC = valVC * 3.2808;
            valVf = valVf / 25.4;

            this.txtCD_Fz.Text = Math.Round(valFZ, 5).ToString("0.00000");
            this.txtCD_Vf.Text = Math.Round(valVf, 3).ToString("0.000");
            this.txtCD_Vc.Text = Math.Round(valVC, 2).ToString("0.00");
            whichRbtisPress = "inch";
        }
    }

    //change FEED RAT and CYCLE TIME to mm(by rbtMm)
    protected void rbtMm_Click(object sender, EventArgs e)
    {
        // Reverse of rbtInch_Click, working only while the display is in inch.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text) && whichRbtisPress == "inch")
        {
            nfi.NumberDecimalDigits = 4;
            valFZ = Convert.ToDouble(this.txtCD_Fz.Text);
            valVC = Convert.ToDouble(this.txtCD_Vc.Text);
            valVf = Convert.ToDouble(this.txtCD_Vf.Text);
            // For example Fz 0.00394, Vc 328.08 and Vf 19.685 become 0.100, 100 and 500.
            valFZ = valFZ * 25.4;
            valVC = valVC / 3.2808;
            valVf = valVf * 25.4;

            this.txtCD_Fz.Text = Math.Round(valFZ, 3).ToString("0.000");
            this.txtCD_Vf.Text = Math.Round(valVf, 0).ToString("0");
            this.txtCD_Vc.Text = Math.Round(valVC, 0).ToString("0");
            whichRbtisPress = "mm";
        }
    }

    //clculate cycle time
    protected void txtCD_Vf_TextChanged(object sender, EventArgs e)
    {
        // Vf must be numeric. In the mm display it goes straight into the cycle time and is also
        // kept in prop_vf and prop_CT.
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Vf.Text))
        {
            if (whichRbtisPress == "mm")
            {
                UserThreadDetail.CycleTime = CycleTime(Convert.ToDouble(txtCD_Vf.Text));
                prop_CT = UserThreadDetail.CycleTime;
                prop_vf = Convert.ToDouble(txtCD_Vf.Text);

            }
            else
            {
                // The inch Vf is multiplied by 25.4 to get mm/min, because the cycle time formula
                // expects mm/min.
                UserThreadDetail.CycleTime = CycleTime(Convert.ToDouble(this.txtCD_Vf.Text) * 25.4);
            }
            // Stored in the displayed unit.
            valVf = Convert.ToDouble(this.txtCD_Vf.Text);
        }
    }

    //recalculate N anf Vf when vc changed
    protected void txtCD_Vc_TextChanged(object sender, EventArgs e)
    {
        // Spindle speed comes first, so the Vf step below uses the new N.
        txtN();
        if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Vc.Text))
        {
            valVC = Convert.ToDouble(txtCD_Vc.Text);
            if (whichRbtisPress == "mm")
            {
                prop_vc = valVC;
            }
        }

        // Keeps the cursor in the Vc box after a postback started by typing in it.
        txtCD_Vc.Focus();

        // N change works out Vf and its cycle time; the direct Vf call also refreshes the cycle
        // time when N or Fz is not numeric.
        txtCD_N_TextChanged(sender, e);           //claulate vf
        txtCD_Vf_TextChanged(sender, e);          //claulate vf



    }
    //re calculate vc when cnaged machinability
    protected void cmbMachinability_SelectedIndexChanged(object sender, EventArgs e)
    {
        // Only holder families react to a machinability change; for the other families this
        // handler does nothing.
        if (iFamilyId == 4 || iFamilyId == 9 || iFamilyId == 10 || iFamilyId == 11 || iFamilyId == 13)
        {
            // The blank material has no table values to fill in.
            if (cmbMaterialG.SelectedItem.Value != "-1")
            {
                // The table values are metric; the inch display shows them in inch/tooth and ft/min.
                this.txtCD_Fz.Text = whichRbtisPress == "mm" ? getMachinabilityFZ() : Math.Round(Convert.ToDouble(getMachinabilityFZ()) / 25.4, 5).ToString("0.00000");
                this.txtCD_Fz_TextChanged(sender, e);
                // Shown in ft/min when the display is inch, so the Vc handler's arithmetic matches
                // the unit in the box.
                this.txtCD_Vc.Text = getMachinabilityVcShown();
                this.txtCD_Vc_TextChanged(sender, e);
                valVC = Convert.ToDouble(this.txtCD_Vc.Text);
                this.txtCD_N_TextChanged(sender, e);           //claulate vf
                this.txtCD_Vf_TextChanged(sender, e);          //claulate vf
            }
        }
    }

    //change mm/inch
    protected void rdbMmInch_SelectedIndexChanged(object sender, EventArgs e)
    {
        // Replaced right away below whenever Fz is numeric.
        valVC = UserThreadDetail.Vc;
        // By the time this runs, Page_Load has already set whichRbtisPress from the new radio list
        // index; this handler converts the boxes and the unit labels to match.
        if (rdbMmInch.SelectedIndex == 0)
        {
            if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
            {
                nfi.NumberDecimalDigits = 4;
                double fz = Convert.ToDouble(this.txtCD_Fz.Text);
                double vc = Convert.ToDouble(this.txtCD_Vc.Text);
                double vf = Convert.ToDouble(this.txtCD_Vf.Text);

                valVC = vc;
                valFZ = fz;
                valVf = vf;

                valFZ = valFZ * 25.4;
                valVC = valVC / 3.2808;
                // Dividing by 1/25.4 is the same as multiplying by 25.4; for example Vf 18.780
                // becomes 477.
                valVf = valVf / 0.03937007874015748;
                this.txtCD_Fz.Text = Math.Round(valFZ, 3).ToString("0.000");
                this.txtCD_Vf.Text = Math.Round(valVf, 0).ToString("0");
                this.txtCD_Vc.Text = Math.Round(valVC, 0).ToString("0");
                whichRbtisPress = "mm";

                this.lblmMin.Visible = true;
                this.lblmmMin.Visible = true;
                this.lblmmTooth.Visible = true;

                this.lblftMin.Visible = false;
                this.lblinchMin.Visible = false;
                this.lblinchTooth.Visible = false;
            }
        }
        else
        {
            // Converts the metric values to inch/tooth, ft/min and inch/min and swaps the unit
            // labels.
            if (Microsoft.VisualBasic.Information.IsNumeric(this.txtCD_Fz.Text))
            {
                nfi.NumberDecimalDigits = 5;
                double fz = Convert.ToDouble(this.txtCD_Fz.Text);
                double vc = Convert.ToDouble(this.txtCD_Vc.Text);
                // Vf is cut to a whole number before dividing, so 477.9 is treated as 477 and
                // shows as 18.780.
                int vf = (int)Convert.ToDouble(this.txtCD_Vf.Text);

                valVC = vc;
                valFZ = fz;
                valVf = vf;

                valFZ = valFZ / 25.4;
                valVC = valVC * 3.2808;
                valVf = valVf / 25.4;

                // fz is rounded to and shown with 5 decimals, for example 0.00394.
                this.txtCD_Fz.Text = Math.Round(valFZ, 5).ToString("0.00000");
                this.txtCD_Vf.Text = Math.Round(valVf, 3).ToString("0.000");
                this.txtCD_Vc.Text = Math.Round(valVC, 2).ToString("0.00");
                whichRbtisPress = "inch";

                this.lblftMin.Visible = true;
                this.lblinchMin.Visible = true;
                this.lblinchTooth.Visible = true;
                this.lblmMin.Visible = false;
                this.lblmmMin.Visible = false;
                this.lblmmTooth.Visible = false;
            }
        }
    }

    #endregion Events


    #region MachinalValue

    // Vc in the unit shown: m/min, or ft/min while the display is in inch.
    private string getMachinabilityVcShown()
    {
        // For example 100 m/min is shown as 328.08.
        return whichRbtisPress == "mm" ? getMachinabilityVC() : Math.Round(Convert.ToDouble(getMachinabilityVC()) * 3.2808, 2).ToString("0.00");
    }

    //get machinablity led by material
    public string getMachinabilityVC()
    {
        // Looks up Vc_Min and Vc_Max for the selected material and the family, then places Vc in
        // that range by the machinability item.
        string vc = "";
        OleDbConnection con = ConnectTODB.OpenConn();
        // The material id comes from the list item's text, so two materials with the same name
        // would both match.
        OleDbCommand thd = new OleDbCommand(" SELECT Material_Id from Materials where Material_Name = ?", con);
        thd.Parameters.AddWithValue("?", SqlText(this.cmbMaterialG.SelectedItem));
        string strMatId = thd.ExecuteScalar().ToString();
        // The family id and material id are pasted into the query text; only the material name is
        // passed as a parameter.
        OleDbCommand thd1 = new OleDbCommand(" SELECT Vc_Min "
            + "FROM CarbideGradesANDspeedSelection a, Materials b "
            + "where b.Material_Name = ? "
            + "AND a.Family_Id=" + UserThreadDetail.FamilyId + " "
            + "AND a.Materials_Id =" + strMatId, con);
        thd1.Parameters.AddWithValue("?", SqlText(cmbMaterialG.SelectedItem));
        string minvc = thd1.ExecuteScalar().ToString();
        OleDbCommand thd2 = new OleDbCommand(" SELECT Vc_Max "
                   + "FROM CarbideGradesANDspeedSelection a, Materials b "
                   + "where b.Material_Name = ?" +
                       " AND a.Family_Id=" + UserThreadDetail.FamilyId +
                       " AND a.Materials_Id =" + strMatId, con);
        thd2.Parameters.AddWithValue("?", SqlText(cmbMaterialG.SelectedItem));
        string maxvc = thd2.ExecuteScalar().ToString();

        double maxVc = Convert.ToDouble(maxvc);
        double minVc = Convert.ToDouble(minvc);
        // The range is split two ways: eighths for the lower values and fifths of the upper half
        // for the higher ones. For example min 100 and max 180 give a step of 10, a half of 40 and
        // a diff of 8.
        double diffrenceBetMinAndMaxVc = ((maxVc - minVc) / 8);

        double half = (maxVc - minVc) / 2;
        double diff = ((maxVc - minVc) - half) / 5;
        // The case is chosen by the item value, while the offsets below use the item index.
        switch (Convert.ToInt32(cmbMachinability.SelectedValue))
        {
            case 1://miminum
                vc = minvc;
                break;
            case 2:
            case 3:
            case 4:
            case 5:
                // For example at index 4: 100 + 4 × 10 = 140.
                double iTop = minVc + cmbMachinability.SelectedIndex * diffrenceBetMinAndMaxVc;
                vc = iTop.ToString();
                break;
            case 6:
            case 7:
            case 8:
            case 9:
                // For example at index 5: 100 + 40 + 1 × 8 = 148.
                double iMiddle = minVc + half + (cmbMachinability.SelectedIndex - 4) * diff;
                vc = iMiddle.ToString();
                break;
            // Value 10 takes Vc_Max as it is, and value 1 takes Vc_Min.
            case 10:
                vc = maxvc;
                break;
        }
        con.Close();
        // Outside family 9, the one grade whose text is tested here scales Vc by 0.88, so 140
        // becomes 123.2.
        if ((UserThreadDetail.FamilyId != 9) && cmbMT.SelectedItem.ToString() == "IC928")
        {
            prop_vc = Convert.ToDouble(vc) * 0.88;
            vc = prop_vc.ToString();
        }

        prop_vc = Convert.ToDouble(vc);

        return vc;
    }

    //get fz
    public string getMachinabilityFZ()
    {
        // Fz comes either from the MachinabilityEx table (holder families) or from the FzMax
        // column picked by the tool diameter in CarbideGradesANDspeedSelection, scaled by the
        // tool's kd and the thread length. The result is also kept in prop_fz.
        double dFz = 0;
        double dMach = 0;
        double dInsertsNumber = 0;
        double dkd = 0;
        double dDD;
        // Family 51 codes containing "W" use the plain diameter; all others use the _mm diameter.
        // Both are cut down to whole numbers.
        if (UserThreadDetail.FamilyId == 51 && UserThreadDetail.OrderCode.ToUpper().Contains("W"))
        {
            dDD = Math.Floor(tool.Tools_DD);
        }
        else
        {
            dDD = Math.Floor(tool.Tools_DD_mm);
        }

        // The thread length from the session details divides several of the formulas below.
        double dDepandOfThread = UserThreadDetail.Length;

        int iThreadType = 1; //1 for milling. 2 for turnig
        OleDbConnection con = ConnectTODB.OpenConn();
        if (UserThreadDetail.FamilyId == 4 || UserThreadDetail.FamilyId == 9 || UserThreadDetail.FamilyId == 10 || UserThreadDetail.FamilyId == 11 || UserThreadDetail.FamilyId == 13)
        {
            if (UserThreadDetail.FamilyId == 13)
            {
                iThreadType = 2;
            }
            // The column is chosen by the machinability index plus one, and the row is 1, or 2 for
            // family 13.
            OleDbCommand thd1 = new OleDbCommand(" SELECT Mach" + (cmbMachinability.SelectedIndex + 1) + " FROM MachinabilityEx WHERE id=" + iThreadType, con);
            dMach = Convert.ToDouble(thd1.ExecuteScalar());
            // For these two picture numbers the holder's A value counts as the number of inserts
            // and scales Fz.
            if (this.pictureNo == "410" || this.pictureNo == "413")
            {
                OleDbCommand thd2 = new OleDbCommand(" SELECT MillToolsHolder_A FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode = ?", con);
                thd2.Parameters.AddWithValue("?", SqlText(UserThreadDetail.OrderCode));
                dInsertsNumber = Convert.ToInt32(thd2.ExecuteScalar());
                // For example mach 0.08, A 3 and length 12 give 0.08 × 6 / 12 = 0.04; a length
                // below 2 × A (below 6 here) keeps 0.08.
                dFz = Math.Round((Math.Round(dMach, 3) * 2 * dInsertsNumber / dDepandOfThread), 2);
                if (dDepandOfThread < (2 * dInsertsNumber))
                {
                    dFz = Math.Round(dMach, 3);
                }
            }
            else
            {
                dFz = Math.Round(dMach, 3);
            }
        }
        else
        {
            // Tool families read kd for the ordering code and the material id from the selected
            // name.
            OleDbCommand thd3 = new OleDbCommand(" SELECT Tools_kd FROM Tools WHERE Tools_OrderingCode = ?", con);
            thd3.Parameters.AddWithValue("?", SqlText(UserThreadDetail.OrderCode));
            dkd = Convert.ToDouble(thd3.ExecuteScalar());
            string strMaterialID;
            OleDbCommand thd4 = new OleDbCommand(" select Material_Id from Materials where Material_Name = ?", con);
            thd4.Parameters.AddWithValue("?", SqlText(this.cmbMaterialG.SelectedItem));
            strMaterialID = thd4.ExecuteScalar().ToString();
            string strInsertNumber;
            // The column suffix is the whole diameter, so 10.6 mm reads FzMax10; a diameter below
            // 1 reads FzMax1.
            if ((int)dDD == 0)
            {
                strInsertNumber = "1";
            }
            else strInsertNumber = ((int)dDD).ToString();

            OleDbCommand thd = new OleDbCommand(" SELECT FzMax" + strInsertNumber + " FROM CarbideGradesANDspeedSelection"
                + " WHERE materials_id=" + strMaterialID + " AND Family_Id=" + UserThreadDetail.FamilyId, con);
            dMach = Convert.ToDouble(thd.ExecuteScalar());
            // For these families Fz = mach × diameter × kd / length, rounded to 3 decimals; for
            // example 0.06 × 10 × 0.5 / 20 = 0.015. A length shorter than the diameter keeps mach
            // as it is.
            if ((UserThreadDetail.FamilyId == 1) || (UserThreadDetail.FamilyId == 2) ||
                (UserThreadDetail.FamilyId == 5) || (UserThreadDetail.FamilyId == 6) ||
                (UserThreadDetail.FamilyId == 12) || (UserThreadDetail.FamilyId == 14) || (UserThreadDetail.FamilyId == 51))
            {
                dFz = Math.Round((Math.Round(dMach, 3) * Convert.ToInt32(strInsertNumber) * dkd / dDepandOfThread), 3);
                if (dDepandOfThread < dDD)
                {
                    dFz = Math.Round(dMach, 3);
                }
            }

            else if ((UserThreadDetail.FamilyId == 3) || (UserThreadDetail.FamilyId == 7) ||
                (UserThreadDetail.FamilyId == 8 || UserThreadDetail.FamilyId == 16 || UserThreadDetail.FamilyId == 17))
            {
                // These families use mach × kd; any family not listed leaves Fz at 0.
                dFz = Math.Round((dMach * dkd), 3);
            }
        }
        con.Close();
        prop_fz = dFz;
        return dFz.ToString();
    }

    //text of a value passed as a query parameter
    private static string SqlText(object value)
    {
        // A ListItem turns into its Text here, which is how the material name reaches the queries.
        return value == null ? string.Empty : value.ToString();
    }

    #endregion MachinalValue

    //toggle between the tool picture and its drawing
    protected void btnDrawing_Click(object sender, ImageClickEventArgs e)
    {
        // Switches between the "_pic.jpg" and "_draw.jpg" images built from pictureNo and changes
        // the button image to match. A URL that matches neither keeps both images as they are.
        if (imgToolPic.ImageUrl == "~/Graphics_Data/toolPic/" + pictureNo + "_pic.jpg")
        {
            this.imgToolPic.ImageUrl = "~/Graphics_Data/toolPic/" + pictureNo + "_draw.jpg";
            this.btnDrawing.ImageUrl = "Graphics_Data/btns/eng/pict_R.gif";
        }
        else if (imgToolPic.ImageUrl == "~/Graphics_Data/toolPic/" + pictureNo + "_draw.jpg")
        {
            this.imgToolPic.ImageUrl = "~/Graphics_Data/toolPic/" + pictureNo + "_pic.jpg";
            this.btnDrawing.ImageUrl = "Graphics_Data/btns/eng/draw_R.gif";
        }
        // Applied again after each click, with whichever button image is now set.
        Utilities.ApplyImageHover(this.btnDrawing);
    }
}
