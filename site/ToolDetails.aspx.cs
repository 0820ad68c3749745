/*
 * Shows the catalogue details of one selected thread-milling tool, holder or insert, taken from
 * the UserThreadDetails object kept in Session["UserDetails"]. Page_Init first lets
 * CheckLinkedTool replace that object when the query string names a row by id and table, then
 * picks the tool and side pictures. Page_Load reads the same session object to build SQL for the
 * main and secondary grids by family id, unit and internal/external type, then ticks the unit and
 * IN/EX check boxes. The fields tableType and cameFromSearch carry what CheckLinkedTool found into
 * Page_Load, and pictureNo carries the picture number into btnDrawing_Click. Page_PreRender adds
 * client script when the second grid is long, and the post-processor button hands the details on
 * to CNCPost.aspx.
 */
using System;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.Configuration;
using myLornedorClassLibrary.help;
using System.Data;
using System.Data.OleDb;
using System.Configuration;

public partial class ToolDetails : System.Web.UI.Page
{
    /// <summary>
    /// Loaded from Session["UserDetails"] in Page_Init and loaded again in Page_Load, because
    /// CheckLinkedTool may have stored a new object in between.
    /// </summary>
    public myLornedorClassLibrary.Tools.UserThreadDetails clsUserDetails;
    /// <summary>
    /// Picture number of the shown item, used to build the "_draw.jpg" and "_pic.jpg" image paths.
    /// It is recomputed in Page_Init on every request, so btnDrawing_Click sees the current value.
    /// </summary>
    private string pictureNo;
    /// <summary>
    /// True only when CheckLinkedTool found the row named in the query string. Page_Load then uses
    /// a "Pitch" header, shows every matching insert and skips the pitch, profile and IN/EX
    /// filters.
    /// </summary>
    private bool cameFromSearch = false;
    /// <summary>
    /// Stays None unless the query string carries a numeric id. Inserts makes both Page_Init and
    /// Page_Load skip the holder-table lookups.
    /// </summary>
    private TableType tableType = TableType.None;
    /// <summary>
    /// Header text for the pitch column, "Pitch" or "TPI", set in Page_Load before any query is
    /// built.
    /// </summary>
    string pitchORtpi = string.Empty;

    /// <summary>
    /// Which catalogue table the linked id refers to, chosen from the "table" query value in
    /// CheckLinkedTool.
    /// </summary>
    public enum TableType
    {
        None = 0x00,
        Tools = 0x01,
        Holders = 0x02,
        Inserts = 0x03
    }

    /// <summary>
    /// Runs CheckLinkedTool before reading the session so that a linked id takes effect on this
    /// same request. It then looks up pictureNo and sets the side image imgSima for holder/insert
    /// families and for family 51.
    /// </summary>
    protected void Page_Init(object sender, EventArgs e)
    {
        // Must come first: it may overwrite Session["UserDetails"] and sets tableType, and the
        // lookups below depend on both.
        CheckLinkedTool();
        
        clsUserDetails = (myLornedorClassLibrary.Tools.UserThreadDetails)Session["UserDetails"];
        
        pictureNo = "";
        // Without the details Page_Load sends the user back (CheckRequiredSession).
        if (clsUserDetails == null) return;

        OleDbConnection myConnection;
        OleDbCommand myCommand;
        string str;
        // Holder/insert families: the picture number is looked up in the holder table first and
        // then in the insert table.
        if (clsUserDetails.FamilyId == 4 || clsUserDetails.FamilyId == 9 || clsUserDetails.FamilyId == 10 || clsUserDetails.FamilyId == 11 || clsUserDetails.FamilyId == 13)
        {
            // A linked insert has no holder row under its ordering code, so the holder lookup is
            // skipped and the insert lookup below supplies the number.
            if (this.tableType != TableType.Inserts)
            {
                using (myConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn())
                {
                    str = " SELECT MilltoolsHolder_picNo FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode = ?";
                    using (myCommand = new OleDbCommand(str, myConnection))
                    {
                        myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
                        pictureNo = myCommand.ExecuteScalar().ToString();
                    }
                    myConnection.Close();
                }
            }
            // Holder lookup skipped or empty: fall back to the insert table with the same ordering
            // code.
            if (pictureNo == "")
            {
                using (myConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn())
                {
                    str = " SELECT MilltoolsInserts_picNo FROM MilltoolsInserts WHERE MilltoolsInserts_OrderingCode = ?";
                    using (myCommand = new OleDbCommand(str, myConnection))
                    {
                        myCommand.Parameters.AddWithValue("?", clsUserDetails.OrderCode ?? string.Empty);
                        // Convert.ToString turns a missing row (null) into "", which leaves
                        // imgToolPic unchanged further down.
                        pictureNo = Convert.ToString(myCommand.ExecuteScalar());
                    }
                    myConnection.Close();
                }
            }

            // The side image is fixed per family except for 13, whose image name comes from the
            // picture number.
            if (clsUserDetails.FamilyId == 9)
            {
                imgSima.ImageUrl = "~/Graphics_Data/toolPic/100_draw.jpg";
            }
            else if (clsUserDetails.FamilyId == 11)
            {
                imgSima.ImageUrl = "~/Graphics_Data/toolPic/101_draw.jpg";
            }
            else if (clsUserDetails.FamilyId == 13)
            {
                // Only the last two characters of the picture number name the side image, for
                // example "1234" gives "34_draw.jpg". A shorter picture number is used whole.
                string tempPictureNo = pictureNo.Substring(Math.Max(0, pictureNo.Length - 2));
                imgSima.ImageUrl = "~/Graphics_Data/toolPic/" + tempPictureNo + "_draw.jpg";
            }
            else
            {
                imgSima.ImageUrl = "~/Graphics_Data/toolPic/99_draw.jpg";
            }
        }
        else
        {
            // All other families keep their picture number in the Tools table.
            OleDbConnection oconn = myLornedorClassLibrary.Data.ConnectTODB.OpenConn();
            OleDbCommand getpicNo = new OleDbCommand(" SELECT Tools_picNo FROM Tools WHERE Tools_OrderingCode = ?", oconn);
            getpicNo.Parameters.AddWithValue("?", clsUserDetails.OrderCode ?? string.Empty);
            pictureNo = getpicNo.ExecuteScalar().ToString();
            oconn.Close();			
			
			// Family 51 shows a fixed shank picture as its side image; Page_Load makes imgSima
			// visible for it.
			if(clsUserDetails.FamilyId == 51){
				imgSima.ImageUrl = "~/Graphics_Data/toolPic/MMTShank.jpg";
			}
        }

        // With no picture number, imgToolPic keeps whatever URL it already has.
        if (!string.IsNullOrEmpty(pictureNo))
        {
            imgToolPic.ImageUrl = string.Format("~/Graphics_Data/toolPic/{0}_draw.jpg", pictureNo);
        }

    } // page init

    /// <summary>
    /// When the query string has a numeric "id", loads that catalogue row and stores a fresh
    /// UserThreadDetails built from it in Session["UserDetails"]. "table" selects holders ("mth"),
    /// inserts ("mti") or, for any other value or none, tools. The SQL for each case returns its
    /// columns in the same order, so one reader block can fill the object.
    /// </summary>
    private void CheckLinkedTool()
    {
        int nId;
        // A missing or non-numeric id leaves the session and tableType untouched, so the page
        // shows whatever was already selected.
        if (!string.IsNullOrEmpty(Request.QueryString["id"]) && int.TryParse(Request.QueryString["id"], out nId))
        {
            string commandText = string.Empty;

            if (string.Equals(Request.QueryString["table"], "mth"))
            {
                // With no ToolSearch_Data in the session the ?. yields null, which differs from
                // "13", so the full join query is used.
                if ((Session["ToolSearch_Data"] as ToolSearchData)?.FamilyValue != "13")
                {
                    // Column order matches the reader indexes used below: family id 0, ordering
                    // code 1, profile name 2, unit 3, pitch 4, profile id 5, IN/EX 6 and family
                    // name 9. "0.0 As Dummy_dth" fills slot 8 so this query has the same shape as
                    // the tools query.
                    commandText = @"SELECT h.MillToolsHolder_ToolsFamily_id, h.MillToolsHolder_OrderingCode, p.ThreadProfile_Name, h.MillToolsHolder_mmORinch, i.MillToolsInserts_Pitch, i.MillToolsInserts_ThreadProfile_Id, i.MillToolsInserts_In_Ex, h.MillToolsHolder_L, 0.0 As Dummy_dth, f.ToolsFamily_Name ";
                    commandText += "FROM MillToolsHolder h, MillToolsInserts i, ThreadProfile p, ToolsFamily f ";
                    commandText += "WHERE h.MillToolsHolder_A=i.MillToolsInserts_A AND i.MillToolsInserts_ThreadProfile_Id=p.ThreadProfile_Id AND h.MillToolsHolder_ToolsFamily_id=f.ToolsFamily_Id ";
                    // nId is an int, so the concatenated text can only contain digits and an
                    // optional sign.
                    commandText += "AND h.MillToolsHolder_Id=" + nId.ToString();	
                }
                else
                {
                    // Family-13 holders read only two columns: ordering code and unit; the
                    // reader's else branch below handles this shape.
                    commandText += "SELECT MillToolsHolder_OrderingCode,MillToolsHolder_mmORinch FROM MillToolsHolder WHERE MillToolsHolder_Id =" + nId.ToString();
                }
                
                this.tableType = TableType.Holders;
            }
            else if (string.Equals(Request.QueryString["table"], "mti"))
            {
                // Same column layout as the holder query, but keyed by the insert id and joined to
                // the holder through the shared A dimension.
                commandText = @"SELECT i.MillToolsInserts_ToolsFamily_id, i.MillToolsInserts_OrderingCode, p.ThreadProfile_Name, i.MillToolsInserts_mmORinch, i.MillToolsInserts_Pitch, i.MillToolsInserts_ThreadProfile_Id, i.MillToolsInserts_In_Ex, h.MillToolsHolder_L, 0.0 As Dummy_dth, f.ToolsFamily_Name ";
                commandText += "FROM MillToolsInserts i, MillToolsHolder h, ThreadProfile p, ToolsFamily f ";
                commandText += "WHERE i.MillToolsInserts_A=h.MillToolsHolder_A AND i.MillToolsInserts_ThreadProfile_Id=p.ThreadProfile_Id AND i.MillToolsInserts_ToolsFamily_id=f.ToolsFamily_Id ";
                commandText += "AND i.MillToolsInserts_Id=" + nId.ToString();
                this.tableType = TableType.Inserts;
            }
            else // tool by default
            {
                // Tools read their own length and dth columns into slots 7 and 8.
                commandText = @"SELECT t.Tools_ToolsFamily_id, t.Tools_OrderingCode, p.ThreadProfile_Name, t.Tools_mmORinch, t.Tools_Pitch, t.Tools_ThreadProfile_Id, t.Tools_In_Ex, t.Tools_l, t.Tools_dth, f.ToolsFamily_Name ";
                commandText += "FROM Tools t, ThreadProfile p, ToolsFamily f ";
                commandText += "WHERE t.Tools_ThreadProfile_Id=p.ThreadProfile_Id AND t.Tools_ToolsFamily_id=f.ToolsFamily_Id ";
                commandText += "AND t.Tools_id=" + nId.ToString();
                this.tableType = TableType.Tools;
            }

            // Every branch above sets a command, so this only guards against an empty string.
            if (commandText.Length > 0)
            {
                // Uses the TalrodexDB connection string, replaced by Utilities.GetSAConn when
                // AppSettings "Standalone" is exactly "true".
                string sConn = WebConfigurationManager.ConnectionStrings["TalrodexDB"].ConnectionString;
                if (ConfigurationManager.AppSettings["Standalone"] == "true")
                {
                    sConn = Utilities.GetSAConn();
                }

                using (OleDbConnection conn = new OleDbConnection(sConn))
                {
                    conn.Open();
                    using (OleDbCommand comm = new OleDbCommand(commandText, conn))
                    {
                        using (OleDbDataReader reader = comm.ExecuteReader())
                        {
                            // Only the first row is used; when no row matches, nothing is changed
                            // and cameFromSearch stays false.
                            if (reader.Read())
                            {
                                myLornedorClassLibrary.Tools.UserThreadDetails clsUserDetail = new myLornedorClassLibrary.Tools.UserThreadDetails();

                                // Same test as when the query was built, so the columns are read
                                // in the layout that was actually selected.
                                if (this.tableType != TableType.Holders || (Session["ToolSearch_Data"] as ToolSearchData)?.FamilyValue != "13")
                                {

                                    clsUserDetail.FamilyId = reader.GetInt32(0);
                                    clsUserDetail.OrderCode = reader.GetString(1);
                                    clsUserDetail.ThreadProfile = reader.GetString(2);
                                    // ToStringDef supplies "mm" as its default value; any unit
                                    // text other than "mm" (compared without regard to case)
                                    // becomes inch. For example "MM" gives mm and "inch" gives
                                    // inch.
                                    clsUserDetail.Product_mmORinch = string.Equals(Utilities.ToStringDef(reader.GetString(3), "mm"), "mm", StringComparison.CurrentCultureIgnoreCase) ? myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.mm : myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch;
                                    clsUserDetail.Tpi = reader.GetDouble(4);
                                    clsUserDetail.ThreadProfileId = reader.GetInt32(5);
                                    clsUserDetail.InEx = reader.GetString(6);
                                    // For inch products, Page_Load compares Tools_l against this
                                    // 0.0 depth; its Tools_dth<= filter compares against 999999.
                                    clsUserDetail.Length_depthOfThread_Inch = 0.0;
                                    clsUserDetail.ThreadOD_mm = clsUserDetail.ThreadOD_Inch = 999999.0;
                                    // Family name from column 9 becomes the page heading in
                                    // Page_Load. Columns 7 and 8 are not read.
                                    Session["SelectedToolFamily"] = reader.GetString(9);
                                }
                                else
                                {
                                    clsUserDetail.OrderCode = reader.GetString(0);	
                                    clsUserDetail.Product_mmORinch = string.Equals(Utilities.ToStringDef(reader.GetString(1), "mm"), "mm", StringComparison.CurrentCultureIgnoreCase) ? myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.mm : myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch;			
									// This branch is reached only when FamilyValue is "13", so the
									// parse sets FamilyId to 13. Profile, pitch and IN/EX are left
									// at their defaults.
									clsUserDetail.FamilyId=Int32.Parse(((ToolSearchData)Session["ToolSearch_Data"]).FamilyValue);
									Session["SelectedToolFamily"] = "ToolHolders and Inserts for deep threads (MTSR M.I S.P)";
                                }

                                // Page_Init reads this object straight after CheckLinkedTool
                                // returns.
                                Session["UserDetails"] = clsUserDetail;
                                
                                this.btnPostProcessor.Visible = false;

                                // Set only after a row has been read.
                                this.cameFromSearch = true;
                                
                            }
                        }
                    }
                    conn.Close();
                }
            }
        }

    } // check connected tool


    /// <summary>
    /// CheckRequiredSession is passed "UserDetails"; the rest of the method reads clsUserDetails
    /// without a null test. The method fills gvToolDetails1 with the item's own dimensions and
    /// gvToolDetails2 with matching inserts or shanks, then works out IN/EX and the unit for the
    /// check boxes.
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {
        ((CNCMaster)this.Master).CheckRequiredSession("UserDetails");
        ((CNCMaster)this.Master).SetHelpKey("ToolDetailsFromCatalog");

        Utilities.ApplyImageHover(btnDrawing);
		Utilities.ApplyImageHover(btnPostProcessor);

        // The coolant box starts hidden; only the plain-tools branch below can show it again.
        chkCoolant.Style["display"] = "none";
        lblCoolant.Style["display"] = "none";

        Control hlpbtn = Master.FindControl("btnHelp");
        hlpbtn.Visible = false;
        // Read again because CheckLinkedTool may have replaced the object after the field was
        // first set.
        clsUserDetails = (myLornedorClassLibrary.Tools.UserThreadDetails)Session["UserDetails"];
        
        if (cameFromSearch)
        {
            pitchORtpi = "Pitch";
        }
        else
        {
            // Outside a linked lookup, only ISO and MJ profiles are labelled "Pitch"; every other
            // profile is labelled "TPI".
            pitchORtpi = (clsUserDetails.ThreadProfile == "ISO" || clsUserDetails.ThreadProfile == "MJ") ? "Pitch" : "TPI";
        }

        litToolFamily.Text = (string)Session["SelectedToolFamily"];
        Session["FromToolDetails"] = 1;
        InsertsNo.Visible = false;
        Inserts.Visible = false;
        LblInsert.Visible = false;
        string InEx = string.Empty;
        // The side image appears only for the holder/insert families and family 51, which are the
        // families Page_Init gives a side image.
        if (clsUserDetails.FamilyId == 4 || clsUserDetails.FamilyId == 9 || clsUserDetails.FamilyId == 10 || clsUserDetails.FamilyId == 11 || clsUserDetails.FamilyId == 13 || clsUserDetails.FamilyId == 51)
        {
            imgSima.Visible = true;
        }
        else
        {
            imgSima.Visible = false;
        }

        // Enum name in lower case, "mm" or "inch", used as the value of the *_mmORinch columns.
        string mmORinch = clsUserDetails.Product_mmORinch.ToString().ToLower();

        //holder
        string str;
        // Holder/insert families. Column sets by family: 9 gives Order Code, A, D, D1, D2, L, L1;
        // 11 gives Order Code, D, D1, D2 (with D2 taken from D1); 13 gives Order Code, L, IC, Y,
        // D, D1, L1, optionally L2, No of Inserts.
        if (clsUserDetails.FamilyId == 4 || clsUserDetails.FamilyId == 9 || clsUserDetails.FamilyId == 10 || clsUserDetails.FamilyId == 11 || clsUserDetails.FamilyId == 13)
        {
            str = "SELECT MillToolsHolder_OrderingCode as [Order Code], ";
            if (clsUserDetails.FamilyId != 11)
            {
                if (clsUserDetails.FamilyId == 13)
                {
                    str += "MillToolsHolder_A as [L], ";
                }
                else
                {
                    str += "MillToolsHolder_A as [A], ";
                }
            }

            if (clsUserDetails.FamilyId == 13)
            {
                str += "Insert_IC as [IC], ";
                str += "Pitch as [Y], ";    
            }
            
            str += "MillToolsHolder_D as [D], MillToolsHolder_D1 as [D1], ";

            // Each branch ends its column list without a trailing comma, so FROM can follow
            // directly.
            if (clsUserDetails.FamilyId == 11)
            {
                str += "MillToolsHolder_D1 as [D2] ";
            }
            else if (clsUserDetails.FamilyId != 13)
            {
                str += "MillToolsHolder_D2 as [D2], ";
                str += "MillToolsHolder_L as [L], ";
                str += "MillToolsHolder_L1 as [L1] ";
            }
            else
            {
                str += "MillToolsHolder_L as [L1], ";
                // Only these two ordering codes add the L2 column.
                if (clsUserDetails.OrderCode == "MTSR0023M11U" || clsUserDetails.OrderCode == "MTSR0035R16U")
                {
                    str += "MillToolsHolder_L1 as [L2], ";
                }   
                str += "MillToolsHolder_NoOfInserts as [No of Inserts] ";
            }

			// Matches the exact ordering code and the unit; QuoteSqlText doubles any quotes inside
			// the code.
			str += "FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode ='" + QuoteSqlText(clsUserDetails.OrderCode) + "' AND MillToolsHolder_mmORinch='" + mmORinch + "' ";

            PopulateGridFromSqlStatement(this.gvToolDetails1, str);

            // Creates a one-row list holding the current ordering code when none is stored yet, so
            // the loop below runs at least once.
            if (Session["Tools"] == null)
            {
                DataTable dt = new DataTable();
                dt.Columns.Add("Ordering Code");
                dt.Rows.Add(new object[] { clsUserDetails.OrderCode });
                Session["Tools"] = dt;
            }
            
            // Each ordering code maps to the inserts table shown for it; a later pass for the same
            // code replaces its entry.
            Hashtable tools = new Hashtable();
            // The body reads clsUserDetails.OrderCode rather than the row, so the row count only
            // sets how many passes are made.
            for (int i = 0; i < ((DataTable)Session["Tools"]).Rows.Count; i++)
            {
                {
                    // Inserts
                    if ((clsUserDetails.FamilyId == 13) || (clsUserDetails.FamilyId == 15) || (clsUserDetails.FamilyId == 19))
                    {
                        try
                        {
                            double dParentLength = 0;
                            myLornedorClassLibrary.Tools.Tools_Inserts m_Tools_Inserts = new myLornedorClassLibrary.Tools.Tools_Inserts();
                            string holderMTHtoMTI_Table = "MTHtoMTI";
                            // LIKE '%code%' matches any mapping row whose holder code contains
                            // this ordering code, not only an exact match.
                            str = "SELECT MTIOrderCode,MTIExcept FROM " + holderMTHtoMTI_Table + " WHERE MTHOrderCode like '%" + QuoteSqlText(clsUserDetails.OrderCode) + "%'";
                            DataSet ds = myLornedorClassLibrary.Data.DtSet.FillDtSet(str, "SelectedTools");

                            string[][] toolsTable = null;
                            myLornedorClassLibrary.Tools.Tools_Inserts k = new myLornedorClassLibrary.Tools.Tools_Inserts();
                            DataTable MTH_InsertsTable = ds.Tables[0];
                            ArrayList all_MTI_OrderingCodes = new ArrayList();
                            foreach (DataRow MTH_OrderingCodeDataRow in MTH_InsertsTable.Rows)
                            {
                                double dParent_dfiToMax_MmORInch = clsUserDetails.Diameter;
                                // ParseData fills toolsTable through the ref parameter with one
                                // string array per candidate insert. The parent length passed is 0
                                // and the diameter is the user's; null entries are skipped below.
                                k.ParseData(MTH_OrderingCodeDataRow[0], MTH_OrderingCodeDataRow[1], mmORinch, dParentLength, dParent_dfiToMax_MmORInch, clsUserDetails.ThreadProfileId,
                                            clsUserDetails.Tpi, clsUserDetails.InEx, ref toolsTable);
                                foreach (string[] newToolRecord in toolsTable)
                                {
                                    if (newToolRecord != null)
                                    {
                                        all_MTI_OrderingCodes.Add(newToolRecord);
                                    }
                                }
                            }
                            DataTable table = new DataTable();
                            table.Columns.Add("Ordering Code");
                            table.Columns.Add("IN/EX");
                            table.Columns.Add("Pitch(mm)");
                            table.Columns.Add("Pitch(TPI)");
                            foreach (string[] strarr in all_MTI_OrderingCodes)
                            {
                                // With no chosen insert every candidate is listed; otherwise only
                                // the candidate whose first field equals OrderInsert is listed.
                                if (clsUserDetails.OrderInsert == null || strarr[0] == clsUserDetails.OrderInsert)
                                {
                                    DataRow row = table.NewRow();
                                    int i2 = 0;
                                    // The left index is evaluated before strarr[i2++], so each
                                    // statement copies field n into column n. For example
                                    // {"X","IN","","16"} fills "X", "IN", "-", "16".
                                    if (strarr == null)
                                        break;
                                    row[i2] = strarr[i2++];
                                    row[i2] = strarr[i2++];
                                    // An empty pitch field is shown as "-"; the index still
                                    // advances, so the next column stays aligned.
                                    if (strarr[i2] == string.Empty)
                                    {
                                        row[i2++] = "-";
                                    }
                                    else
                                        row[i2] = strarr[i2++];
                                    if (strarr[i2] == string.Empty)
                                    {
                                        row[i2++] = "-";
                                    }
                                    else
                                        row[i2] = strarr[i2++];
                                    

                                    table.Rows.Add(row);

                                    // Without a linked lookup, the IN/EX of the last listed insert
                                    // sets the check boxes at the end of Page_Load.
                                    if (!cameFromSearch)
                                    {
                                        InEx = row[1].ToString();
                                    }
                                }
                            }


                            this.gvToolDetails2.DataSource = table;
                            this.gvToolDetails2.DataBind();
                            tools[clsUserDetails.OrderCode] = table;
                        }
                        catch (Exception ex) { AddErrorMessage(ex.Message); }
                    }
                    else
                    {
                        // Families 4, 9, 10 and 11 list inserts by SQL, joining inserts to the
                        // holder through the A dimension.
                        str = " SELECT DISTINCT a.MillToolsInserts_Pitch as [" + pitchORtpi + "], a.MillToolsInserts_OrderingCode as [Ordering Code], ";
                        if (clsUserDetails.FamilyId == 11)
                        {
                            str += "a.MillToolsInserts_A as [Insert Size L], a.MillToolsInserts_IC_Inch as [IC inch], a.MillToolsInserts_NoOfTeeth as [No of teeth] ";
                        }
                        else
                        {
                            str += "a.MillToolsInserts_A as [A], a.MillToolsInserts_H as [H], a.MillToolsInserts_T as [T] ";
                        }
                        str += "FROM MillToolsInserts a ,MillToolsHolder b WHERE a.MillToolsInserts_A = b.MillToolsHolder_A AND MillToolsHolder_OrderingCode ='" + QuoteSqlText(clsUserDetails.OrderCode) + "' ";
                        // Outside a linked lookup, inserts must match the user's pitch and profile
                        // id, plus the IN/EX rule below.
                        if (!cameFromSearch)
                        {
                            str = str + "AND MillToolsInserts_Pitch =" + clsUserDetails.Tpi + " " +
                                        "AND MillToolsInserts_ThreadProfile_id=" + clsUserDetails.ThreadProfileId + " ";
                            // For PG, and for these profile and family pairs, only inserts marked
                            // INEX are listed.
                            if ((clsUserDetails.ThreadProfile == "PG") ||
                                ((clsUserDetails.ThreadProfile == "NPT" || clsUserDetails.ThreadProfile == "NPTF" || clsUserDetails.ThreadProfile == "BSPT" || clsUserDetails.ThreadProfile == "BSP" || clsUserDetails.ThreadProfile == "WHIT") && (clsUserDetails.FamilyId == 4)) ||
                                ((clsUserDetails.ThreadProfile == "BSPT" || clsUserDetails.ThreadProfile == "WHIT" || clsUserDetails.ThreadProfile == "BSP") && (clsUserDetails.FamilyId == 9)) ||
                                ((clsUserDetails.ThreadProfile == "WHIT") && (clsUserDetails.FamilyId == 11)) ||
                                ((clsUserDetails.ThreadProfile == "WHIT" || clsUserDetails.ThreadProfile == "BSP") && (clsUserDetails.FamilyId == 10)))
                            {
                                str = str + " AND MillToolsInserts_In_Ex='INEX'";
                            }
                            else if (clsUserDetails.ThreadProfile == "NPS" || clsUserDetails.ThreadProfile == "NPSF")
                            {
                                // NPS/NPSF on family 4 lists only IN inserts; on other families it
                                // lists the user's type or INEX.
                                if (clsUserDetails.FamilyId == 4)
                                    str = str + " AND MillToolsInserts_In_Ex='IN'";
                                else
                                    str = str + " AND (MillToolsInserts_In_Ex='" + QuoteSqlText(clsUserDetails.InEx) + "' OR MillToolsInserts_In_Ex='INEX')";

                            }
                            else
                                str = str + " AND (MillToolsInserts_In_Ex='" + QuoteSqlText(clsUserDetails.InEx) + "' OR MillToolsInserts_In_Ex='INEX')";
                        }

                        str += " ORDER BY MillToolsInserts_Pitch ASC";
                        // Binds through the same helper as the holder grid, which also applies its
                        // column renames.
                        PopulateGridFromSqlStatement(this.gvToolDetails2, str);

                        tools[clsUserDetails.OrderCode] = this.gvToolDetails2.DataSource;

                    }

                }
            }

            // Reads the holder's insert count, which has no holder row when the item is an insert.
            if (this.tableType != TableType.Inserts)
            {
                using (OleDbConnection conn2 = myLornedorClassLibrary.Data.ConnectTODB.OpenConn())
                {
                    str = "SELECT MilltoolsHolder_NoOfInserts FROM MillToolsHolder WHERE MillToolsHolder_OrderingCode = ?";
                    using (OleDbCommand cmd2 = new OleDbCommand(str, conn2))
                    {
                        cmd2.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
                        this.InsertsNo.Text = cmd2.ExecuteScalar().ToString();
                    }
                    conn2.Close();
                }
            }

            this.gvToolDetails2.Visible = true;
            // PG leaves the insert count and its label hidden and Inserts unchecked.
            if (clsUserDetails.ThreadProfile != "PG")
            {
                this.Inserts.Checked = true;
                this.InsertsNo.Visible = true;
                this.LblInsert.Visible = true;
            }
        }
        else if (clsUserDetails.FamilyId == 51)
        {
            // Family 51 joins Tools with MultiMasterShanks to show the tool, then lists the
            // fitting shanks in the second grid.
            str = "SELECT DISTINCT ";
            str += "a.Tools_OrderingCode as [Ordering Code], ";
			// Remarks appear under the pitch header; PopulateGridFromSqlStatement replaces them
			// with the pitch when that is non-zero.
			str += "a.Tools_Remarks as [" + pitchORtpi + "], ";
            
			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
            {
                // Inch products show dimensions converted from millimetres and rounded to 3
                // places; for example 12.7 becomes 0.5.
                str += "round(a.Tools_DD/25.4, 3) as [D ], ";
            }
            else
            {
                str += "a.Tools_DD as [D ], ";
            }
            
			str += "a.Tools_NoOfFlutes as [No of Flutes], ";
			
			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
            {
                str += "round(a.Tools_l/25.4, 3) as [Ap], ";
                str += "round(a.Tools_LL/25.4, 3) as [L ], ";
            }
            else
            {
                str += "a.Tools_l as [Ap], ";
                str += "a.Tools_LL as [L ], ";
            }
            
            // Seventh column (index 6); PopulateGridFromSqlStatement reads it and then removes it.
            str += "a.Tools_Pitch as [Remark] ";
            
			str += "FROM Tools a, MultiMasterShanks b ";
            str += "WHERE a.Tools_ThreadProfile_Id=" + clsUserDetails.ThreadProfileId + " ";
            str += "AND (a.Tools_In_Ex LIKE '%" + QuoteSqlText(clsUserDetails.InEx) + "%'";
            if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
            {
                str += " OR a.Tools_In_Ex='INEX'";
            }
            str += ") ";

			// Opens a group: the exact pitch, OR'd with the range test below, which closes it.
			str = str + " AND (a.Tools_Pitch=" + clsUserDetails.Tpi;
            
			// Profile id 1 checks the internal or external pitch range by IN/EX; other profiles
			// check the TPI range.
			if ( clsUserDetails.ThreadProfileId == 1 ) {

				if (clsUserDetails.InEx == "IN")
				{
					str = str + " OR (a.Tools_Int_Min<=" + clsUserDetails.Tpi + " AND a.Tools_Int_Max>=" + clsUserDetails.Tpi + "))";
				}
				else
				{
					str = str + " OR (a.Tools_Ex_Min<=" + clsUserDetails.Tpi + " AND a.Tools_Ex_Max>=" + clsUserDetails.Tpi + "))";
				} // in_ex
			
			} else {

				str = str + " OR (a.Tools_Tpi_Min<=" + clsUserDetails.Tpi + " AND a.Tools_Tpi_Max>=" + clsUserDetails.Tpi + "))";
			
			} // thread profile id 

			// Tool length plus shank h1 must reach the thread depth; for inch products the tool
			// length is converted first.
			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
            {
                str = str + " AND ((a.Tools_LL/25.4) + b.MMTShank_h1)>="
                + clsUserDetails.Length_depthOfThread_Inch + " ";
            }
            else
            {
                str = str + " AND (a.Tools_LL + b.MMTShank_h1)>="
                + clsUserDetails.Length_depthOfThread_mm + " ";
            }
            // Only internal threads are limited by the tool's dth compared with ThreadOD_mm.
            if (clsUserDetails.InEx.Equals("IN", StringComparison.CurrentCultureIgnoreCase))
            {
                str = str + "AND a.Tools_dth<=" + clsUserDetails.ThreadOD_mm + " ";
            }
            str = str + "AND a.Tools_ToolsFamily_id=" + clsUserDetails.FamilyId + " ";
            str = str + "AND a.Tools_OrderingCode ='" + QuoteSqlText(clsUserDetails.OrderCode) + "'";

            // Attached before binding so that RowDataBound runs for each row of this grid.
            gvToolDetails1.RowDataBound += new GridViewRowEventHandler(gvToolDetails1_RowDataBound);
            PopulateGridFromSqlStatement(this.gvToolDetails1, str);


            str = "SELECT DISTINCT ";
            str += " a.MMTShank_OrderingCode as [Ordering Code], ";
            str += " a.MMTShank_d as [d], ";
            str += " a.MMTShank_d1 as [d1], ";
            str += " a.MMTShank_h1 as [h1], ";
            str += " a.MMTShank_L as [L] ";
            str += " FROM MultiMasterShanks a, Tools b ";
            // A shank matches when its type equals the last three characters of the tool's
            // ordering code.
            str += " WHERE a.MMTShank_Type= Right(b.Tools_OrderingCode,3)";

            str += " AND b.Tools_OrderingCode='" + QuoteSqlText(clsUserDetails.OrderCode) + "' ";
            // Compares with the enum name as is, "mm" or "inch", not the lower-cased mmORinch.
            str += " AND a.MMTShank_mmORinch='" + clsUserDetails.Product_mmORinch + "' ";
            
			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
            {
				str += " AND ((b.Tools_LL/25.4) + a.MMTShank_h1)>="
					+ clsUserDetails.Length_depthOfThread_Inch + " ";
            }
            else
            {
                str = str + " AND (b.Tools_LL + a.MMTShank_h1)>="
                + clsUserDetails.Length_depthOfThread_mm + " ";
            }
            PopulateGridFromSqlStatement(this.gvToolDetails2, str);
        }
        else
        {
            // Remaining families read a single Tools row with its dimensions.
            str = "SELECT Tools_OrderingCode as [Ordering Code], ";

            // Family 8 shows a pitch range. Profiles other than 2 use the internal columns when
            // InEx contains "IN" (so "INEX" too) and the external ones for "EX"; otherwise the TPI
            // columns.
            if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId != 2)
                str += " Tools_Int_Min as [" + pitchORtpi + " Min],";
            else if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId != 2)
                str += " Tools_Ex_Min as [" + pitchORtpi + " Min],";
            else if (clsUserDetails.FamilyId == 8)
                str += " Tools_Tpi_Min as [" + pitchORtpi + " Min],";
            else
                str += "Tools_Pitch as [" + pitchORtpi + "], ";

            if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId != 2)
                str += " Tools_Int_Max as [" + pitchORtpi + " Max],";
            else if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId != 2)
                str += " Tools_Ex_Max as [" + pitchORtpi + " Max],";
            else if (clsUserDetails.FamilyId == 8)
                str += " Tools_Tpi_Max as [" + pitchORtpi + " Max],";
            
			// The aliases dd and ll are renamed to " d" and " l" after the query in
			// PopulateGridFromSqlStatement.
			str += "Tools_d as [dd], Tools_DD as [D ], Tools_NoOfFlutes as [No of Flutes], Tools_l as [ll], ";
            if (clsUserDetails.FamilyId == 12)
            {
                str += "Tools_l1 as [l1], ";
            }
            str += "Tools_LL as [L ] ";
            
			str += "FROM Tools ";
			str += "WHERE Tools_ThreadProfile_Id=" + clsUserDetails.ThreadProfileId + " ";

			if (clsUserDetails.FamilyId != 51)
			{
				str += "AND Tools_mmORinch='" + mmORinch + "' ";
			}
				
			// LIKE '%IN%' also matches INEX; inch products also accept INEX when the user's type
			// is EX.
			str += "AND (Tools_In_Ex LIKE '%" + QuoteSqlText(clsUserDetails.InEx) + "%'";
			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
			{
				str += " OR Tools_In_Ex='INEX'";
			}
			str += ") ";
			
			// Family 8 requires the range bounds to equal the values stored for this tool; the
			// branches use the same tests as getMtiPitchMin/Max.
			if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId != 2)
			{
				str = str + " AND Tools_Int_Min=" + getMtiPitchMin();
				str = str + " AND Tools_Int_Max=" + getMtiPitchMax();
			}
			else if (clsUserDetails.FamilyId == 8 && clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId != 2)
			{
				str = str + " AND Tools_Ex_Min=" + getMtiPitchMin();
				str = str + " AND Tools_Ex_Max=" + getMtiPitchMax();
			}
			else if (clsUserDetails.FamilyId == 8)
			{
				str = str + " AND Tools_Tpi_Min=" + getMtiPitchMin();				
				str = str + " AND Tools_Tpi_Max=" + getMtiPitchMax();
			}
			else
			{
				// Other families need an exact pitch match with the user's Tpi.
				str = str + " AND Tools_Pitch=" + clsUserDetails.Tpi;
			}

			if (clsUserDetails.Product_mmORinch == myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch)
			{
				str = str + " AND Tools_l>=" + clsUserDetails.Length_depthOfThread_Inch + " ";
			}
			else
			{
				str = str + " AND Tools_l>=" + clsUserDetails.Length_depthOfThread_mm + " ";
			}            
            
			if (clsUserDetails.InEx.Equals("IN", StringComparison.CurrentCultureIgnoreCase))
			{
				str = str + "AND Tools_dth<=" + clsUserDetails.ThreadOD_mm + " ";
			}

			str = str + "AND Tools_ToolsFamily_id=" + clsUserDetails.FamilyId + " ";
			str = str + "AND Tools_OrderingCode ='" + QuoteSqlText(clsUserDetails.OrderCode) + "'";
			PopulateGridFromSqlStatement(this.gvToolDetails1, str);

            // The coolant box is shown unless the page came from a tools link whose row was not
            // found; a page reached without a link has tableType None and shows it.
            if ((this.tableType != TableType.Tools) || (cameFromSearch == true))
            {
                this.chkCoolant.Style["display"] = "";
                this.lblCoolant.Style["display"] = "";
                using (OleDbConnection conn2 = myLornedorClassLibrary.Data.ConnectTODB.OpenConn())
                {
                    str = "SELECT Tools_Coolant FROM Tools WHERE Tools_OrderingCode = ?";
                    using (OleDbCommand cmd2 = new OleDbCommand(str, conn2))
                    {
                        cmd2.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
                        // ToBooleanDef with default false supplies the check state.
                        this.chkCoolant.Checked = Utilities.ToBooleanDef(cmd2.ExecuteScalar(), false);
                    }
                    conn2.Close();
                }
            } // if not the tool it came from

        } // non-holder/insert 

        //inserts
        if(this.tableType != TableType.Inserts)
        {
            // Holder families take IN/EX from the first insert that fits the holder.
            if (clsUserDetails.FamilyId == 4 || clsUserDetails.FamilyId == 9 || clsUserDetails.FamilyId == 10 || clsUserDetails.FamilyId == 11)
            {
                string ordCode = string.Empty;
                string insertQuery;
                insertQuery = "SELECT a.MillToolsInserts_OrderingCode as [Ordering Code] FROM MillToolsInserts a ,MillToolsHolder b WHERE a.MillToolsInserts_A = b.MillToolsHolder_A AND MillToolsHolder_OrderingCode = ?";
                OleDbConnection conn = myLornedorClassLibrary.Data.ConnectTODB.OpenConn();
                OleDbCommand cmd = new OleDbCommand(insertQuery, conn);
                cmd.Parameters.AddWithValue("?", clsUserDetails.OrderCode ?? string.Empty);
                // Convert.ToString gives "" when no insert fits, so the second lookup matches no
                // insert code and IN/EX ends up empty.
                ordCode = Convert.ToString(cmd.ExecuteScalar());
                OleDbCommand cmd2 = new OleDbCommand(" SELECT MillToolsInserts_In_Ex FROM MillToolsInserts WHERE MillToolsInserts_OrderingCode = ?", conn);
                cmd2.Parameters.AddWithValue("?", ordCode);
                InEx = Convert.ToString(cmd2.ExecuteScalar());
                conn.Close();
            }
            else if (clsUserDetails.FamilyId == 13)
            {
                // Family 13 uses the session value, replacing any value taken from the insert
                // list.
                InEx = clsUserDetails.InEx;
            }
            else
            {
                // Tools, including family 51, read IN/EX from their own row.
                OleDbConnection conn = myLornedorClassLibrary.Data.ConnectTODB.OpenConn();
                OleDbCommand cmd2 = new OleDbCommand(" SELECT Tools_In_Ex FROM Tools WHERE Tools_OrderingCode = ?", conn);
                cmd2.Parameters.AddWithValue("?", clsUserDetails.OrderCode ?? string.Empty);
                InEx = cmd2.ExecuteScalar().ToString();
                conn.Close();
            }
        }

        // Any other value, including "", leaves both boxes as they were.
        switch(InEx) 
        {
            case "IN":
                this.chkInternal.Checked = true;
                break;
            case "EX":
                this.chkExternal.Checked = true;
                break;
            case "INEX":
                this.chkInternal.Checked = true;
                this.chkExternal.Checked = true;
                break;
        }

        switch (clsUserDetails.Product_mmORinch)
        {
            case myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.mm:
                this.chkMM.Checked = true;
                break;
            case myLornedorClassLibrary.Tools.UserThreadDetails.e_Product_mmORinch.inch:
                this.chkInch.Checked = true;
                break;
        }
    } // page load

    /// <summary>
    /// Column positions in gvToolDetails1 found from the header row, cached across rows; -1 means
    /// not yet found.
    /// </summary>
    int _ApCellIndex = -1;
    int _D_CellIndex = -1;

    /// <summary>
    /// Runs for every bound row of gvToolDetails1 (family 51 only). The header row comes first and
    /// fixes the Ap and D column indexes; each row after it gets ".0" added to whole numbers in
    /// those columns.
    /// </summary>
    private void gvToolDetails1_RowDataBound(object sender, System.Web.UI.WebControls.GridViewRowEventArgs e)
    {
        GridViewRow row = e.Row;

        FindCellIndex(row, "Ap", ref _ApCellIndex);
        FindCellIndex(row, "D", ref _D_CellIndex);

        AddDecimalZero(row, _ApCellIndex);
        AddDecimalZero(row, _D_CellIndex);
    }

    /// <summary>
    /// Scans the cells only while the index is still -1; the first cell whose trimmed text equals
    /// the name, compared with culture rules, sets it. The header "D " trims to "D".
    /// </summary>
    private bool FindCellIndex(GridViewRow row, string sFieldName, ref int index)
    {
        if (index < 0)
        {
            for (int i = 0; i < row.Cells.Count; i++)
            {
                string sCellValue = row.Cells[i].Text;
                if (!string.IsNullOrEmpty(sCellValue) && sCellValue.Trim().Equals(sFieldName, StringComparison.CurrentCulture))
                {
                    index = i;
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Appends ".0" when the text starts with a digit and has no dot. For example "12" becomes
    /// "12.0", while "12.5" and header text such as "Ap" stay unchanged.
    /// </summary>
    private void AddDecimalZero(GridViewRow row, int cellIndex)
    {
        if (cellIndex >= 0 && cellIndex < row.Cells.Count)
        {
            TableCell cell = row.Cells[cellIndex];

            string sCellValue = cell.Text;
            if (!string.IsNullOrEmpty(sCellValue) && sCellValue.IndexOf(".") < 0 && char.IsDigit(sCellValue[0]))
            {
                cell.Text = sCellValue + ".0";
            }
        }
    }


    /// <summary>
    /// More than five insert rows: publishes the client ids of gvToolDetails2 and imgSima as script
    /// variables, then runs FixInsertsTable on load.
    /// </summary>
    protected void Page_PreRender(object sender, EventArgs e)
    {
        if (gvToolDetails2.Visible && gvToolDetails2.Rows.Count > 5)
        {
	        ClientScript.RegisterClientScriptBlock
	        (
	            this.GetType(), "tool_details_fix_inserts_var", 
	            string.Format("var _insertsTableId=\"{0}\"; var _imgSimaId = \"{1}\"; ", this.gvToolDetails2.ClientID, this.imgSima.ClientID), 
	            true
	        );
	        
	        Utilities.AddOnloadScript(this, "FixInsertsTable();", "tool_details_fix_inserts_table");
        }
    }




    /// <summary>
    /// Fills a DataSet with FillDtSet, adjusts the family-51 tool grid and renames columns, then
    /// binds the first table. Problems are reported through AddErrorMessage rather than thrown.
    /// </summary>
    private void PopulateGridFromSqlStatement(GridView grid, string sql, string sNumericFieldName)
    {
        DataSet ds = myLornedorClassLibrary.Data.DtSet.FillDtSet(sql, "SelectedTools");
        if ((ds != null) && (ds.Tables.Count > 0))
        {
            DataTable dt = ds.Tables[0];
            // Moves the family-51 pitch (column 6) into the pitch/remarks column 1 when it is
            // non-zero, then drops column 6 so it is not shown.
            if (clsUserDetails.FamilyId == 51 && grid.ID == "gvToolDetails1")
            {
                for (int i = 0; i < dt.Rows.Count; i++)
                {
					// The unboxing cast expects column 6 to hold a double.
					if ((double)dt.Rows[i][6] != 0)
					{
                    	dt.Rows[i][1] = dt.Rows[i][6];
					}
                }
                dt.Columns.RemoveAt(6);
            }

            if (dt != null)
            {
                // Renames take effect in the grid headers after the SQL has run.
                foreach (DataColumn dc in dt.Columns)
                {
                    if (dc.ColumnName == "dd")
                        dc.ColumnName = " d";
                    if (dc.ColumnName == "DD")
                        dc.ColumnName = "D";
                    if (dc.ColumnName == "ll")
                        dc.ColumnName = " l";
                }
                grid.DataSource = dt;
                grid.DataBind();
            }
            else
            {
                AddErrorMessage("data table is null");
            }
        }
        else
        {
            if (ds == null)
                AddErrorMessage("data set is null");
            else
                AddErrorMessage("data has no tables");
        }
    }

    /// <summary>
    /// Convenience overload passing no numeric field name.
    /// </summary>
    private void PopulateGridFromSqlStatement(GridView grid, string sql)
    {
        PopulateGridFromSqlStatement(grid, sql, null);
    }

    /// <summary>
    /// Saves the current details back to the session before redirecting to CNCPost.aspx, which
    /// reads them.
    /// </summary>
    protected void btnPostProcessor_Click(object sender, EventArgs e)
    {
        this.Session["UserDetails"] = this.clsUserDetails;
        Response.Redirect(@"CNCPost.aspx");
    }

    /// <summary>
    /// Messages pile up in lbError, separated by line breaks, for the rest of the request.
    /// </summary>
    private void AddErrorMessage(string strMessage)
    {
        lbError.Text += strMessage + "<br />";
    }

    /// <summary>
    /// Doubles each single quote for use inside a quoted SQL literal; null becomes "". For example
    /// a'b becomes a''b.
    /// </summary>
    private static string QuoteSqlText(string value)
    {
        return (value ?? string.Empty).Replace("'", "''");
    }


    /// <summary>
    /// Switches imgToolPic between the "_pic" and "_draw" pictures by comparing its current URL
    /// with both. The button image and, except for family 51, the side image change to match; when
    /// neither URL matches, only the hover is reapplied.
    /// </summary>
    protected void btnDrawing_Click(object sender, ImageClickEventArgs e)
    {
        if (imgToolPic.ImageUrl == "~/Graphics_Data/toolPic/" + pictureNo + "_pic.jpg")
        {
            imgToolPic.ImageUrl = "~/Graphics_Data/toolPic/" + pictureNo + "_draw.jpg";
            btnDrawing.ImageUrl = "Graphics_Data/btns/eng/pict_R.gif";
            if (clsUserDetails.FamilyId != 51)
            {
                if (clsUserDetails.FamilyId == 9)
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/100_draw.jpg";
                }
                else if (clsUserDetails.FamilyId == 11)
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/101_draw.jpg";
                }
                else if (clsUserDetails.FamilyId == 13)
                {
                    // Takes the last two characters of the picture number, so it needs one of at
                    // least two characters.
                    string tempPictureNo = pictureNo.Substring(pictureNo.Length - 2);
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/" + tempPictureNo + "_draw.jpg";
                }
                else
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/99_draw.jpg";
                }
            }

        }
        else if (imgToolPic.ImageUrl == "~/Graphics_Data/toolPic/" + pictureNo + "_draw.jpg")
        {
            imgToolPic.ImageUrl = "~/Graphics_Data/toolPic/" + pictureNo + "_pic.jpg";
            btnDrawing.ImageUrl = "Graphics_Data/btns/eng/draw_R.gif";
            if (clsUserDetails.FamilyId != 51)
            {
                if (clsUserDetails.FamilyId == 9)
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/100_pic.jpg";
                }
                else if (clsUserDetails.FamilyId == 11)
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/101_pic.jpg";
                }
                else if (clsUserDetails.FamilyId == 13)
                {
                    string tempPictureNo = pictureNo.Substring(pictureNo.Length - 2);
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/" + tempPictureNo + "_pic.jpg";
                }
                else
                {
                    imgSima.ImageUrl = "~/Graphics_Data/toolPic/99_pic.jpg";
                }
            }
        }
        Utilities.ApplyImageHover(btnDrawing);
    }

    /// <summary>
    /// Returns the stored lower pitch bound for the current ordering code as text, from the column
    /// chosen by IN/EX and profile. Page_Load calls it only for family 8.
    /// </summary>
    public string getMtiPitchMin()
    {
        string pitchMin = null;
        OleDbConnection myConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn();
        // "INEX" contains "IN", so it takes the internal branches. An IN/EX value that contains
        // neither "IN" nor equals "EX" matches no branch, and null is returned.
        if (clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId != 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Int_Min FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'IN' OR Tools_In_Ex = 'INEX') ", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMin = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId != 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Ex_Min FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'EX' OR Tools_In_Ex = 'INEX') ", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMin = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId == 2)
        {
            // Profile id 2 reads the TPI columns and also requires profile='UN'.
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Tpi_Min FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'IN' OR Tools_In_Ex = 'INEX')  AND profile='UN'", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMin = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId == 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Tpi_Min FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'EX' OR Tools_In_Ex = 'INEX')  AND profile='UN'", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMin = myCommand.ExecuteScalar().ToString();
        }
        myConnection.Close();
        return pitchMin;
    }

    /// <summary>
    /// Same branch structure as getMtiPitchMin, returning the upper bound from the matching Max
    /// column.
    /// </summary>
    public string getMtiPitchMax()
    {
        string pitchMax = null;
        OleDbConnection myConnection = myLornedorClassLibrary.Data.ConnectTODB.OpenConn();
        if (clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId != 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Int_Max FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'IN' OR Tools_In_Ex = 'INEX') ", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMax = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId != 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Ex_Max FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'EX' OR Tools_In_Ex = 'INEX') ", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMax = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx.Contains("IN") && clsUserDetails.ThreadProfileId == 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Tpi_Max FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'IN' OR Tools_In_Ex = 'INEX')  AND profile='UN'", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMax = myCommand.ExecuteScalar().ToString();
        }
        else if (clsUserDetails.InEx == "EX" && clsUserDetails.ThreadProfileId == 2)
        {
            OleDbCommand myCommand = new OleDbCommand(" SELECT Tools_Tpi_Max FROM Tools WHERE Tools_OrderingCode = ? AND (Tools_In_Ex = 'EX' OR Tools_In_Ex = 'INEX')  AND profile='UN'", myConnection);
            myCommand.Parameters.AddWithValue("?", this.clsUserDetails.OrderCode ?? string.Empty);
            pitchMax = myCommand.ExecuteScalar().ToString();
        }
        myConnection.Close();
        return pitchMax;
    }
    
    
} // end class
