/*
 * Lists tool families from the ToolsFamily table in a drop-down, disables the families that have
 * no matching tools for the user's thread selection held in session, and shows the matching tools
 * in an mm or an inch grid. On the first load it binds the families and tests each one through
 * cmbToolFamilies_TestIndexExistsData by selecting it in turn. It then restores the last chosen
 * family from session and runs cmbToolFamilies_SelectedIndexChanged to fill the grid. The
 * UserThreadDetails object from Session["UsrSelect"] is the shared state: the selection handlers
 * write the family id and order code into it, and the button handlers store it under
 * Session["UserDetails"] before redirecting to the post processor, detail or animation page. Each
 * request rebuilds clbToolFamilies from the enabled items, and PreRender adds family descriptions
 * and client script.
 */
using System;
using System.Data.OleDb;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.Configuration;
using System.Configuration;
using myLornedorClassLibrary.Tools;

public partial class NewCatalog : Page
{
    /// <summary>
    /// These constants are positions in cmbToolFamilies, and cmbToolFamilies_TestIndexExistsData
    /// compares them with SelectedIndex. Its check is therefore only right while the ViewOrder sort
    /// puts the families in this exact order. FamilyId holds ToolsFamily_Id, so the button handlers
    /// and FillChamfer compare it with the family ids (16 DMT, 14 MTH), not with these positions.
    /// </summary>
    private const int MT = 0;
    private const int MTB = 1;
    private const int MTZ = 2;
    private const int MTQ = 3;
    private const int MTS = 4;
    private const int MTSH = 5;
    private const int DTR = 6;
    private const int EMT = 7;
    private const int SR = 8;
    private const int SRH = 9;
    private const int MTI = 10;
    private const int SLE = 11;
    private const int SRS = 12;
    private const int MTIF = 13;
    private const int MTH = 14;
    private const int DMT = 15;
    private const int MMT = 16;
    /// <summary>
    /// Read from the TalrodexDB entry when the page object is built. Page_Load replaces it with
    /// Utilities.GetSAConn() when the Standalone app setting is "true", so every query opened later
    /// in the request uses whichever string was chosen.
    /// </summary>
    string connectionString = WebConfigurationManager.
        ConnectionStrings["TalrodexDB"].ConnectionString;
    /// <summary>
    /// con, cmd and selectSQL are reused by Page_Load, cmbToolFamilies_SelectedIndexChanged and
    /// FillChamfer. Each of those creates, uses and disposes its own connection and command, so the
    /// fields only hold a live object during that one call.
    /// </summary>
    private OleDbConnection con;
    private OleDbCommand cmd;
    private string selectSQL;
    public myLornedorClassLibrary.XMLSettings.Settings lang = new myLornedorClassLibrary.XMLSettings.Settings();
    public bool ComeFromToolRecommend; //Indicates whether the page was invoked from Tool Recommendation or not. Needed for post processor and detail page.
    public string str_mmOrInch;
    public string str_mmORinch;
    public int int_profileId;
    public string str_InEx;
    public double dbl_Pitch;
    public double dbl_PitchInch;
    public double dbl_l;
    public double dbl_lInch;
    public double dbl_Diameter;
    public double dbl_DiameterInch;
    public string str_OrderCode;
    public int int_FamilyId;
    DataSet set1 = new DataSet();
    /// <summary>
    /// Set from Session["UsrSelect"] on every load. The handlers write FamilyId, OrderCode and the
    /// chamfer values into it and store it under Session["UserDetails"] before redirecting.
    /// </summary>
    public UserThreadDetails clsUserDetails;
    public UserThreadDetails.e_Product_mmORinch mmOrInchCatalog;
    /// <summary>
    /// Holds the reader of the last query run in this request; Page_Unload closes and disposes
    /// whatever it points to at the end.
    /// </summary>
    OleDbDataReader familiesReader;

    protected void Page_Load(object sender, System.EventArgs e)
    {
        // Fixes the culture of the request thread to en-US so numbers format and parse with a dot
        // decimal separator whatever the server settings are.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");

        if (ConfigurationManager.AppSettings["Standalone"] == "true") {
            connectionString = Utilities.GetSAConn();
        }

        (Master as CNCMaster).CheckRequiredSession("UsrSelect");
        (Master as CNCMaster).SetHelpKey("CatalogFromToolRecommend");

        // The attribute holds a format string whose {0} is filled with the upper-cased family
        // description in cmbToolFamilies_SelectedIndexChanged. For example, "MTB" gives
        // Graphics_Data/toolPic/vertical/MTB.gif. As a control attribute it is also rendered on
        // the client element.
        cmbToolFamilies.Attributes["toolpic_url"] = "Graphics_Data/toolPic/vertical/{0}.gif";

        // Handlers wired in code are not kept across postbacks, so they are attached on every
        // load. They keep column 1, the ordering code read in DataGridView_SelectedIndexChanged,
        // on one line.
        dgToolsInch.RowDataBound += dgToolsInch_RowDataBound;
        dgToolsMm.RowDataBound += dgToolsMm_RowDataBound;

        Utilities.ApplyImageHover(btnAnimation);
        Utilities.ApplyImageHover(btnToolDetails);
        Utilities.ApplyImageHover(btnPostProcessor);
        Utilities.ApplyImageHover(btnAnimation);
        (Master as CNCMaster).AddHistoryItem("Back to Tool Recommendation", "ToolRecommed.aspx");
        // Registered under the key "main", so registering it again in the same request adds the
        // include only once.
        Page.ClientScript.RegisterClientScriptInclude("main", "Talrodex.js");

        // ComeFromToolRecommend stays false unless this session flag is set. It decides whether
        // choosing a family loads any tools and whether selecting a row checks the insert size.
        if (Session["FromToolRecommend"] != null)
        {
            ComeFromToolRecommend = (bool)Session["FromToolRecommend"];
        }
        // If the key is missing this is null, and cmbToolFamilies_TestIndexExistsData then reports
        // no data for every family.
        clsUserDetails = (UserThreadDetails)Session["UsrSelect"];

        if (!Page.IsPostBack)
        {
            // Only on the first request: the family list comes from the database in ViewOrder
            // order and is kept in view state across postbacks.
            con = new OleDbConnection(connectionString);
            con.Open();
            selectSQL = "SELECT ToolsFamily_Id, ToolsFamily_Name FROM ToolsFamily ORDER BY ViewOrder";
            cmd = new OleDbCommand(selectSQL, con);
            cmd.CommandType = CommandType.Text;
            familiesReader = cmd.ExecuteReader();
            cmbToolFamilies.ClearSelection();
            cmbToolFamilies.DataSource = familiesReader;
            cmbToolFamilies.DataValueField = "ToolsFamily_Id";
            cmbToolFamilies.DataTextField = "ToolsFamily_Name";
            cmbToolFamilies.DataBind();
            cmd.Dispose();
            con.Close();
            con.Dispose();

            if (cmbToolFamilies.Items.Count > 0)
            {
                // Each item is selected in turn because cmbToolFamilies_TestIndexExistsData reads
                // SelectedIndex instead of taking an index. Families without matching tools are
                // disabled, and firstSel keeps the first enabled one. For example, if items 0 and
                // 1 have no data and item 2 has, items 0 and 1 are disabled and firstSel is 2.
                int firstSel = -1;
                for (int i = 0; i < cmbToolFamilies.Items.Count; i++)
                {
                    cmbToolFamilies.SelectedIndex = i;
                    if (!cmbToolFamilies_TestIndexExistsData(sender, e))
                    {
                        cmbToolFamilies.Items[i].Enabled = false;
                    }
                    else
                    {
                        if (firstSel < 0) firstSel = i;
                    }
                }

               
                // Order of choice: a family saved in Session["SelectedToolFamilyValue"] wins, then
                // the first enabled item, then item 0 even if it was disabled.
                string val = firstSel >= 0 ? cmbToolFamilies.Items[firstSel].Value : String.Empty;

                string selVal = Utilities.ToStringDef(Session["SelectedToolFamilyValue"], String.Empty);
                if (selVal.Length > 0) val = selVal;

                if (val.Length == 0)
                {
                    val = cmbToolFamilies.Items[0].Value;
                }

                cmbToolFamilies.SelectedValue = val;

                // Setting SelectedValue in code raises no change event, so the handler is called
                // directly to fill the grid and save the choice.
                cmbToolFamilies_SelectedIndexChanged(sender, e);
            }
        }
        // Runs on every request after the first-load block, so clbToolFamilies always mirrors the
        // currently enabled items before it takes the drop-down's selected value.
        BindNewToolFamily();
        clbToolFamilies.SelectedValue = cmbToolFamilies.SelectedValue;
    }

    /// <summary>
    /// Applied to every row, header included, since the row type is not checked.
    /// </summary>
    private void dgToolsMm_RowDataBound(object sender, GridViewRowEventArgs e)
    {
        e.Row.Cells[1].Attributes.Add("style", "white-space: nowrap;");
    }

    private void dgToolsInch_RowDataBound(object sender, GridViewRowEventArgs e)
    {
        e.Row.Cells[1].Attributes.Add("style", "white-space: nowrap;");
    }

    /// <summary>
    /// Close is skipped when the reader is already closed; Dispose runs either way.
    /// </summary>
    protected void Page_Unload(object sender, System.EventArgs e)
    {
        if (familiesReader != null)
        {
            if (!familiesReader.IsClosed)
                familiesReader.Close();
            familiesReader.Dispose();
        }
    }

    /// <summary>
    /// PreRender runs after the postback events, so client IDs and the final selection are known.
    /// It sets up fixed grid headers and exposes the combo and image IDs to client script as global
    /// variables.
    /// </summary>
    protected void Page_PreRender(object sender, EventArgs e)
    {
        Utilities.AddOnloadScript(Page, String.Format("MakeStaticHeader('{0}', '{1}'); MakeStaticHeader('{2}', '{1}');",
            dgToolsMm.ClientID, "fixed_table_headers", dgToolsInch.ClientID), "newcatalog_grids_check");

        Page.ClientScript.RegisterClientScriptBlock(Page.GetType(), "newcatalog_js",
            String.Format("var _toolFamiliesComboId = \"{0}\"; var _imgToolPicId = \"{1}\";", cmbToolFamilies.ClientID, imgToolPic.ClientID), true);

        // ListItem attributes are not kept in view state, so the descriptions are read and applied
        // again on every request before rendering.
        using (OleDbConnection con = new OleDbConnection(connectionString))
        {
            con.Open();
            String selectSQL1 = "SELECT DISTINCT ToolsFamily_Id, ToolsFamily_Description FROM ToolsFamily";
            OleDbCommand cmd1 = new OleDbCommand(selectSQL1, con);
            cmd1.CommandType = CommandType.Text;
            OleDbDataReader descrReader = cmd1.ExecuteReader();

            Dictionary<String, String> descrs = new Dictionary<string, string>();
            while (descrReader.Read())
            {
                String id = descrReader["ToolsFamily_Id"].ToString();
                String descr = descrReader["ToolsFamily_Description"] as String;
                // Rows with an empty id or description are skipped, and the first description read
                // for an id wins. DISTINCT can still return two rows for one id when their
                // descriptions differ, and the later row is ignored.
                if (!String.IsNullOrEmpty(id) && !String.IsNullOrEmpty(descr) && !descrs.ContainsKey(id))
                    descrs.Add(id, descr);
            }
            descrReader.Close();
            descrReader.Dispose();

            // Items whose value has no stored description get no description attribute.
            foreach (ListItem l in cmbToolFamilies.Items)
            {
                String val = l.Value;
                if (!String.IsNullOrEmpty(val) && descrs.ContainsKey(val))
                    l.Attributes["description"] = descrs[val];
            }

            con.Close();
        }

    }

    /// <summary>
    /// Rebuilds the custom list from the enabled drop-down items and keeps each value. For
    /// ThreadProfileId 3 or 7, every "60" in the caption is shown as "55". It dereferences
    /// clsUserDetails, so it needs the session object.
    /// </summary>
    private void BindNewToolFamily()
    {
        clbToolFamilies.ArrowImageName = "Graphics_Data/pics/ddl_arrow.gif";
        clbToolFamilies.ArrowImageWidth = 15;
        clbToolFamilies.CaptionWidth = 380;
        clbToolFamilies.Items = new List<System.Web.UI.WebControls.ListItem>();

        foreach (System.Web.UI.WebControls.ListItem i in cmbToolFamilies.Items) {
            if (i.Enabled) {

                clbToolFamilies.Items.Add(new System.Web.UI.WebControls.ListItem((this.clsUserDetails.ThreadProfileId == 3 || this.clsUserDetails.ThreadProfileId == 7) ? i.Text.Replace("60", "55") : i.Text, i.Value));
            }
        }
    }

    private void UpdatelblFM(int toolFamilyId, UserThreadDetails.e_Product_mmORinch mmOrInch)
    {
    }

    /// <summary>
    /// Runs the SQL text through DtSet.FillDtSet and binds its first table to the grid for the
    /// unit. A null data set binds null, which empties that grid. A unit that is neither mm nor
    /// inch binds nothing.
    /// </summary>
    private void PopulateStrQueryToDataGrid(UserThreadDetails.e_Product_mmORinch dgMmOrInch, String ToolQuery)
    {

        DataSet ds = myLornedorClassLibrary.Data.DtSet.FillDtSet(ToolQuery, "SelectedTools");
        DataTable dt = null;
        if (ds != null)
        {
            dt = ds.Tables[0];
        }

        if (dgMmOrInch == UserThreadDetails.e_Product_mmORinch.mm)
        {
            dgToolsMm.DataSource = dt;
            dgToolsMm.DataBind();
        }
        else if (dgMmOrInch == UserThreadDetails.e_Product_mmORinch.inch)
        {
            dgToolsInch.DataSource = dt;
            dgToolsInch.DataBind();
        }
    }

    /// <summary>
    /// Uses the same grid choice as PopulateStrQueryToDataGrid for a table already built by a
    /// selection method.
    /// </summary>
    private void PopulateDataTableToDataGrid(UserThreadDetails.e_Product_mmORinch dgMmOrInch, DataTable dtTools)
    {

        if (dgMmOrInch == UserThreadDetails.e_Product_mmORinch.mm)
        {
            dgToolsMm.DataSource = dtTools;
            dgToolsMm.DataBind();
        }
        else if (dgMmOrInch == UserThreadDetails.e_Product_mmORinch.inch)
        {
            dgToolsInch.DataSource = dtTools;
            dgToolsInch.DataBind();
        }
    }

    /// <summary>
    /// Shared by both grids. ScrollGrid runs first because it reads the grid's SelectedIndex. The
    /// row index is saved because UnSelectedDataGrids clears both grids; it is then restored on the
    /// clicked grid only, so at most one grid shows a selection.
    /// </summary>
    protected void DataGridView_SelectedIndexChanged(object sender, EventArgs e) {
        GridView dgv = (GridView)sender;

        ScrollGrid(dgv);

        int rowIndex = dgv.SelectedRow.RowIndex;
        UnSelectedDataGrids();
        if (dgv.Rows.Count > 0) {
            dgv.SelectedIndex = rowIndex;
            // Column 1 holds the ordering code, which FillChamfer later uses to look up the tool.
            this.str_OrderCode = dgv.SelectedRow.Cells[1].Text;
            if (clsUserDetails != null) {
                clsUserDetails.OrderCode = this.str_OrderCode;
            }

            // Coming from tool recommendation, column 4 must be numeric for the two buttons to
            // lose their client click script. Otherwise a message is shown and the scripts stay as
            // they were.
            if (ComeFromToolRecommend) {
                if (!Microsoft.VisualBasic.Information.IsNumeric(dgv.SelectedRow.Cells[4].Text)) {
                    MessageBox.Show("you must choose a tool with insert size value in order to proceed");
                }
                else {
                    btnPostProcessor.OnClientClick = null;
                    btnToolDetails.OnClientClick = null;
                }
            }
        }
    }

    public void UnSelectedDataGrids()
    {
        dgToolsInch.SelectedIndex = -1;
        dgToolsMm.SelectedIndex = -1;
    }

    /// <summary>
    /// Only data rows are made clickable. A click posts back "Select$n", which the grid handles as
    /// selecting row n, raising DataGridView_SelectedIndexChanged.
    /// </summary>
    protected void GridView_RowDataBound(object sender, GridViewRowEventArgs e)
    {
        if (e.Row.RowType == DataControlRowType.DataRow)
        {
            // The GetPostBackClientHyperlink function returns the javascript event
            // that ASP.NET uses when it creates a postback link

            e.Row.Attributes["onmouseover"] = "this.style.cursor='pointer';this.style.textDecoration='underline';";
            e.Row.Attributes["onmouseout"] = "this.style.textDecoration='none';";
            e.Row.Attributes["onclick"] = ClientScript.GetPostBackClientHyperlink((GridView)sender, "Select$" + e.Row.RowIndex);
        }
    }

    protected void cmbToolFamilies_SelectedIndexChanged(object sender, System.EventArgs e) {
        // Saved first, so the next first load restores this family even if the rest of the handler
        // finds no tools.
        Session["SelectedToolFamilyValue"] = cmbToolFamilies.SelectedValue;

        String ToolQuery = null;
        String selectedFamilyDescriptionStr = null;

        // SelectedValue is empty when nothing is selected. int.Parse throws if the value is not an
        // integer. lblMMT is shown only when the description read is "MMT".
        if (cmbToolFamilies.SelectedValue != null && cmbToolFamilies.SelectedValue != string.Empty) {
            con = new OleDbConnection(connectionString);
            con.Open();
            selectSQL = "SELECT ToolsFamily_Description FROM ToolsFamily WHERE ToolsFamily_Id=?";
            cmd = new OleDbCommand(selectSQL, con);
            cmd.Parameters.AddWithValue("@ToolsFamily_Id", int.Parse(cmbToolFamilies.SelectedValue));
            cmd.CommandType = CommandType.Text;
            familiesReader = cmd.ExecuteReader();
            if (familiesReader.Read()) {
                selectedFamilyDescriptionStr = (familiesReader["ToolsFamily_Description"] as string)?.ToUpper();
            }
            familiesReader.Close();
            familiesReader.Dispose();
            cmd.Dispose();
            con.Close();
            con.Dispose();

            if (selectedFamilyDescriptionStr == "MMT") { lblMMT.Visible = true; } else { lblMMT.Visible = false; }
        }


        // Tools are loaded only when coming from tool recommendation and a description was found;
        // otherwise no grid is rebound.
        if (ComeFromToolRecommend && !String.IsNullOrEmpty(selectedFamilyDescriptionStr))
        {
            Session["SelectedFamilyDescription"] = selectedFamilyDescriptionStr;
            this.imgToolPic.ImageUrl = String.Format(cmbToolFamilies.Attributes["toolpic_url"], selectedFamilyDescriptionStr);
            // The switch only builds SQL text. SR, SRH, SLE, SRS and DTR are handled below by
            // methods that return a DataTable. A description matching neither leaves ToolQuery
            // null, so nothing is bound.
            switch (selectedFamilyDescriptionStr)
            {
                case "MT":
                case "MTH":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTToolsQuery(this.clsUserDetails);
                    // MTH reuses the MT query by text replacement. This only takes effect while
                    // the generated SQL contains exactly "Tools.Tools_ToolsFamily_id=1".
                    if (selectedFamilyDescriptionStr == "MTH") ToolQuery = ToolQuery.Replace("Tools.Tools_ToolsFamily_id=1", "Tools.Tools_ToolsFamily_id=14");
                    break;
                case "MTB":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTBToolsQuery(this.clsUserDetails);
                    break;
                case "MTS":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTSToolsQuery(this.clsUserDetails);
                    break;
                case "MTZ":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTZToolsQuery(this.clsUserDetails);
                    break;
                case "EMT":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectEMTToolsQuery(this.clsUserDetails);
                    break;
                case "MTSH":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTSHToolsQuery(this.clsUserDetails);
                    break;
                case "MMT":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMMTToolsQuery(this.clsUserDetails);
                    break;
                case "MTI":
                    // MTI is queried only for profiles 1, 2, 3 and 7, and MTIF only for 1, 2, 13
                    // and 14. For other profiles ToolQuery stays null;
                    // cmbToolFamilies_TestIndexExistsData disables these families in the same
                    // cases.
                    if (this.clsUserDetails.ThreadProfileId == 1 || this.clsUserDetails.ThreadProfileId == 2 || this.clsUserDetails.ThreadProfileId == 3 || this.clsUserDetails.ThreadProfileId == 7)
                    {
                        ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.clsUserDetails, 8);
                    }
                    break;
                case "MTIF":
                    if (this.clsUserDetails.ThreadProfileId == 1 || this.clsUserDetails.ThreadProfileId == 2 || this.clsUserDetails.ThreadProfileId == 14 || this.clsUserDetails.ThreadProfileId == 13)
                    {
                        ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.clsUserDetails, 17);
                    }
                    break;
                case "MTQ":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTQToolsQuery(this.clsUserDetails);
                    break;
                case "DMT":
                    ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectDMTToolsQuery(this.clsUserDetails, 16);
                    break;
            }

            // These families get a ready DataTable from their selection method, which is bound
            // directly without SQL text.
            if (selectedFamilyDescriptionStr == "SR")
            {
                DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRToolsQuery(clsUserDetails);
                PopulateDataTableToDataGrid(this.clsUserDetails.Product_mmORinch, dt);
            }
            else if (selectedFamilyDescriptionStr == "SRH")
            {
                DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRHToolsQuery(clsUserDetails);
                PopulateDataTableToDataGrid(this.clsUserDetails.Product_mmORinch, dt);
            }
            else if (selectedFamilyDescriptionStr == "SLE")
            {
                DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSLEToolsQuery(clsUserDetails);
                PopulateDataTableToDataGrid(this.clsUserDetails.Product_mmORinch, dt);
            }
            else if (selectedFamilyDescriptionStr == "SRS")
            {
                DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRSToolsQuery(clsUserDetails);
                PopulateDataTableToDataGrid(this.clsUserDetails.Product_mmORinch, dt);
            }
            else if (selectedFamilyDescriptionStr == "DTR")
            {
                DataTable dt = null;
                Dictionary<String, double> dic = new Dictionary<string, double>();
                if (selectedFamilyDescriptionStr == "DTR")
                {
                    dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectDTRorCMTToolsQuery(clsUserDetails, "13", ref dic);
                }
                PopulateDataTableToDataGrid(this.clsUserDetails.Product_mmORinch, dt);
            }
            else if (!String.IsNullOrEmpty(ToolQuery))
                PopulateStrQueryToDataGrid(this.clsUserDetails.Product_mmORinch, ToolQuery);
        }

        // Runs whether or not tools were loaded. UnSelectedDataGrids then clears any row
        // selection, since that row belonged to the previous family.
        this.clsUserDetails.FamilyId = int.Parse(cmbToolFamilies.SelectedItem.Value);
        UpdatelblFM(this.clsUserDetails.FamilyId, this.clsUserDetails.Product_mmORinch);
        UnSelectedDataGrids();
    }

    /// <summary>
    /// Returns whether the family at the current SelectedIndex has tools for the user's thread. The
    /// first if-chain only builds SQL for the query-based families. The second chain runs the
    /// table-returning methods, or the built query, and counts rows.
    /// </summary>
    protected bool cmbToolFamilies_TestIndexExistsData(object sender, System.EventArgs e)
    {
        if (clsUserDetails == null)
            return false;
        String ToolQuery = null;
        System.Collections.Generic.Dictionary<String, double> dicOut = new System.Collections.Generic.Dictionary<String, double>();

        if ((cmbToolFamilies.SelectedIndex == MT) || (cmbToolFamilies.SelectedIndex == MTH))
        {
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTToolsQuery(this.clsUserDetails);
            if (cmbToolFamilies.SelectedIndex == MTH) ToolQuery = ToolQuery.Replace("Tools.Tools_ToolsFamily_id=1", "Tools.Tools_ToolsFamily_id=14");
        }
        else if (cmbToolFamilies.SelectedIndex == MTB)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTBToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == MTQ)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTQToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == MTS)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTSToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == SR)
        { }
        else if (cmbToolFamilies.SelectedIndex == MTZ)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTZToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == EMT)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectEMTToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == MTSH)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTSHToolsQuery(this.clsUserDetails);
        else if (cmbToolFamilies.SelectedIndex == DMT)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectDMTToolsQuery(this.clsUserDetails, 16);
        else if (cmbToolFamilies.SelectedIndex == MMT)
            ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMMTToolsQuery(this.clsUserDetails);
        else if(cmbToolFamilies.SelectedIndex == MTI)
        {
            if(this.clsUserDetails.ThreadProfileId==1 ||this.clsUserDetails.ThreadProfileId==2||this.clsUserDetails.ThreadProfileId==3 || this.clsUserDetails.ThreadProfileId == 7)
            {
                ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.clsUserDetails, 8);
            }
            else
            {
                return false;
            }
        }
        else if(cmbToolFamilies.SelectedIndex == MTIF)
        {
            if(this.clsUserDetails.ThreadProfileId==1 ||this.clsUserDetails.ThreadProfileId==2||this.clsUserDetails.ThreadProfileId==14||this.clsUserDetails.ThreadProfileId==13)
            {
                ToolQuery = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.clsUserDetails, 17);
            }
            else
            {
                return false;
            }
        }
        else if (cmbToolFamilies.SelectedIndex == SLE || cmbToolFamilies.SelectedIndex == SRS)
        { }
        else if (cmbToolFamilies.SelectedIndex == DTR)
        { }

        if (cmbToolFamilies.SelectedIndex == SR)
        {
            DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRToolsQuery(clsUserDetails);
            if (dt.Rows.Count <= 0)
                return false;
            else
                return true;
        }
        else if (cmbToolFamilies.SelectedIndex == SRH)
        {
            DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRHToolsQuery(clsUserDetails);
            if (dt.Rows.Count <= 0)
                return false;
            else
                return true;
        }
        else if (cmbToolFamilies.SelectedIndex == SLE)
        {
            DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSLEToolsQuery(clsUserDetails);

            // SLE is ruled out whenever InEx is "IN", even if its table has rows; otherwise a
            // non-empty table falls through to true.
            if (clsUserDetails.InEx == "IN")
                return false;
            else if (dt.Rows.Count <= 0)
                return false;
        }
        else if (cmbToolFamilies.SelectedIndex == SRS)
        {
            DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectSRSToolsQuery(clsUserDetails);
            if (dt.Rows.Count <= 0)
                return false;
        }
        else if (cmbToolFamilies.SelectedIndex == DTR)
        {
            DataTable dt = myLornedorClassLibrary.Data.ToolFamiliesSelectionMethods.SelectDTRorCMTToolsQuery(clsUserDetails, "13", ref dicOut);
            if (dt.Rows.Count <= 0)
                return false;
        }
        else if (ToolQuery != null)
        {
            // A null data set and an empty first table both count as no data.
            DataSet ds = myLornedorClassLibrary.Data.DtSet.FillDtSet(ToolQuery, "SelectedTools");

            DataTable dt = null;
            if (ds != null)
            {
                dt = ds.Tables[0];
            }

            if (dt == null || dt.Rows.Count <= 0)
                return false;
            else
                return true;
        }
        // Reached by SLE, SRS and DTR when their tables have rows, and by any index that no branch
        // handles, so such families stay enabled.
        return true;
    }

    protected void btnPostProcessor_Click(object sender, System.EventArgs e) {
        // DMT (16) and MTH (14) are the families SysRequirement offers a chamfer for; both
        // handlers fill it for them.
        if (clsUserDetails.FamilyId == 16 || clsUserDetails.FamilyId == 14) FillChamfer();
        Session["UserDetails"] = clsUserDetails;
        // Response.Redirect ends the response here, so the session write must come before it.
        Response.Redirect("CNCPost.aspx");
    }

    /// <summary>
    /// Adds a history entry so the next page can link back. It stores the visible family name as
    /// well as the user details.
    /// </summary>
    protected void btnToolDetails_Click(object sender, System.EventArgs e) {

        if (clsUserDetails.FamilyId == 16 || clsUserDetails.FamilyId == 14) FillChamfer();
        (Master as CNCMaster).AddHistoryItem("Back to NewCatalog", "NewCatalog.aspx");
        Session["UserDetails"] = clsUserDetails;
        Session["SelectedToolFamily"] = cmbToolFamilies.SelectedItem.Text;
        Response.Redirect("ToolDetails.aspx");
    }

    /// <summary>
    /// Unlike the other two buttons, this one never fills the chamfer values before redirecting.
    /// </summary>
    protected void btnAnimation_Click(object sender, System.EventArgs e) {
        (Master as CNCMaster).AddHistoryItem("Back to NewCatalog", "NewCatalog.aspx");
        Session["UserDetails"] = clsUserDetails;
        Session["SelectedToolFamily"] = cmbToolFamilies.SelectedItem.Text;
        Response.Redirect("ToolAnimation.aspx");
    }

    /// <summary>
    /// Page_Load always overwrites clsUserDetails from session, so these overloads only take effect
    /// when called after it.
    /// </summary>
    public void UpdateVars(UserThreadDetails UserDetail)
    {
        clsUserDetails = UserDetail;
        ComeFromToolRecommend = true;
    }
    public void UpdateVars(UserThreadDetails.e_Product_mmORinch prodMMorINCH)
    {
        this.mmOrInchCatalog = prodMMorINCH;
    }
    /// <summary>
    /// Builds a new UserThreadDetails from raw thread values. Pitch goes into Tpi unchanged. The
    /// inch copies are kept only in the page fields, not in clsUserDetails.
    /// </summary>
    public void UpdateVars(int ProfileId, String InEx, double Pitch, double l, double Diameter, UserThreadDetails.e_Product_mmORinch prodMMorINCH)
    {
        clsUserDetails = new UserThreadDetails();
        ComeFromToolRecommend = true;
        this.int_profileId = ProfileId;
        this.str_InEx = InEx;
        this.dbl_Pitch = Pitch; this.dbl_l = l; this.dbl_Diameter = Diameter;
        this.dbl_PitchInch = myLornedorClassLibrary.modMain.mainFun.CInch(Pitch, 4);
        this.dbl_lInch = myLornedorClassLibrary.modMain.mainFun.CInch(l, 4);
        this.dbl_DiameterInch = myLornedorClassLibrary.modMain.mainFun.CInch(Diameter, 4);

        this.clsUserDetails.Diameter = this.dbl_Diameter;
        this.clsUserDetails.InEx = this.str_InEx;
        this.clsUserDetails.Length = this.dbl_l;
        this.clsUserDetails.ThreadProfileId = this.int_profileId;
        this.clsUserDetails.Tpi = this.dbl_Pitch;

        this.clsUserDetails.Product_mmORinch = prodMMorINCH;
    }

    private String Truncate(String input, int characterLimit, int catCharacterLimit)
    {
        String returnStr = "";
        String nameString = input;
        if (nameString.Length > characterLimit && characterLimit > 0)
        {
            returnStr = nameString.Insert(nameString.IndexOf(" ", catCharacterLimit) + 1, "\r\n");
        }
        else
            returnStr = nameString;
        return returnStr;
    }

    private String Truncate(String input, int characterLimit, String endchars)
    {
        String returnStr = null;
        String chars = endchars;
        String nameString = input;
        if (nameString.Length > characterLimit && characterLimit > 0)
        {
            nameString += chars;
            returnStr = nameString.Insert(nameString.IndexOf(" ", characterLimit) + 1, "\r\n");
        }
        else
            returnStr = nameString;
        return returnStr;
    }

    private String Truncate(String input, int characterLimit)
    {
        String returnStr = null;
        String chars = "";
        String nameString = input;
        if (nameString.Length > characterLimit && characterLimit > 0)
        {
            nameString += chars;
            returnStr = nameString.Insert(nameString.IndexOf(" ", characterLimit) + 1, "\r\n");
        }
        else
            returnStr = nameString;
        return returnStr;
    }

    protected void cmbToolFamilies_Load(object sender, EventArgs e)
    {

    }

    protected void cmbToolFamilies_Init(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// Uses ScriptManager, so the script also reaches the client on partial postbacks. The fixed
    /// key "ScrollGrid" keeps it to one script block per request.
    /// </summary>
    private void ScrollGrid(GridView grid) {
        string script = String.Format("JumpToRow({0}, '{1}');", grid.SelectedIndex, grid.ClientID);
        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Page, GetType(), "ScrollGrid", script, true);
    }

    /// <summary>
    /// Looks up the selected tool by ordering code; a null code is sent as an empty string. For MTH
    /// (14), ChamferW is (Tools_Int_Min - Tools_DD) / 2, so Int_Min 10 and DD 6 give 2; for DMT it
    /// is Tools_Int_Min itself. ChamferD is Tools_Int_Max. When no row matches, both values stay
    /// unchanged.
    /// </summary>
    protected void FillChamfer()
    {
        con = new OleDbConnection(connectionString);
        con.Open();
        selectSQL = "SELECT Tools_Int_Min, Tools_Int_Max, Tools_DD FROM Tools Where Tools_OrderingCode = ?";

        cmd = new OleDbCommand(selectSQL, con);
        cmd.Parameters.AddWithValue("@OrderCode", clsUserDetails.OrderCode ?? String.Empty);
        cmd.CommandType = CommandType.Text;
        familiesReader = cmd.ExecuteReader();
        try
        {
            // The (double) casts need double columns. A DBNull or another type throws
            // InvalidCastException, which the catch ignores, so any assignment made before the
            // failing cast stays.
            if (familiesReader.Read())
            {
                if (clsUserDetails.FamilyId == 14)
                {
                    clsUserDetails.ChamferW = ((double)familiesReader["Tools_Int_Min"] - (double)familiesReader["Tools_DD"]) / 2;
                }
                else
                {
                    clsUserDetails.ChamferW = (double)familiesReader["Tools_Int_Min"];
                }
                clsUserDetails.ChamferD = (double)familiesReader["Tools_Int_Max"];
            }
        }
        catch (Exception) { }
        familiesReader.Close();
        cmd.Dispose();
        con.Close();
        con.Dispose();
    }

    #region Hack ?
    /// <summary>
    /// Reads the profile from the current HttpContext, cast to DefaultProfile; the cast throws if
    /// the profile is of another type.
    /// </summary>
    protected new System.Web.Profile.DefaultProfile Profile
    {
        get { return (System.Web.Profile.DefaultProfile)(this.Context.Profile); }
    }

    protected new System.Web.HttpApplication ApplicationInstance
    {
        get
        {
            return this.Context.ApplicationInstance;
        }
    }
    #endregion

}
