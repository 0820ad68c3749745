/*
 * Runs a tool recommendation form for threads. The user picks a thread profile, then a pitch or
 * TPI, or for pipe and PG threads a size followed by a TPI. The user then chooses internal or
 * external and enters a diameter and a length. Each selection handler resets the steps that follow
 * it and fills the next list, so the lists cascade in a fixed order. Diameter and length live in
 * the fields Dval and Lval and in the session keys "Dval" and "Lval", and PreRender redraws the
 * text boxes from those keys. The mm and inch buttons run a chain of tool-family queries; on the
 * first match the selection is stored in session and the browser goes to NewCatalog.aspx.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Data.OleDb;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.Configuration;
using System.Globalization;

using myLornedorClassLibrary;
using myLornedorClassLibrary.Data;
using myLornedorClassLibrary.modMain;
using myLornedorClassLibrary.Tools;

public partial class ToolRecommed : System.Web.UI.Page
{
    /// <summary>
    /// US-English number format taken with user overrides off (the false argument), so it does not
    /// follow the server's regional settings.
    /// </summary>
    System.Globalization.NumberFormatInfo nfi = new CultureInfo("en-us",false).NumberFormat;
    /// <summary>
    /// Read from the "TalrodexDB" entry each time the page object is built; OpenConnection may
    /// replace it in standalone mode before the connection opens.
    /// </summary>
    private string connectionString =
	System.Web.Configuration.WebConfigurationManager.ConnectionStrings["TalrodexDB"].ConnectionString;
	System.Data.DataSet set1 = new System.Data.DataSet();
  /// <summary>
  /// Filled by ShowToolsCatalog and handed to the catalog page through Session["UsrSelect"].
  /// </summary>
  UserThreadDetails UserSelection=new UserThreadDetails();
    /// <summary>
    /// Working diameter for this request, reloaded from Session["Dval"] in Page_Load and PreRender;
    /// every handler that clears the form sets it back to 0.
    /// </summary>
    private double Dval;
    /// <summary>
    /// Working length, kept the same way as Dval through Session["Lval"].
    /// </summary>
    private double Lval;
    private OleDbCommand cmd;
    private string selectSQL;
    private OleDbConnection objConn;
    private System.Data.DataSet set2;
    private System.Data.DataSet set3;
    private System.Data.DataSet set4;
    private System.Data.DataSet set5;
    private System.Data.DataSet set6;
    private System.Data.DataSet set7;
    private System.Data.DataSet set8;
    private System.Data.DataSet set9;
    private System.Data.DataView view1;

    /// <summary>
    /// Set only on the first load; ASP.NET builds a new page object for each request, so on
    /// postbacks it is back to 0.
    /// </summary>
    private int toolsFamilyNum;
    private System.Data.DataSet dsToolsFamily;

     
    /// <summary>
    /// Opens at most one connection per request: if objConn is already set, nothing happens, so the
    /// standalone connection string only matters on the first call. FillCombo and the thread query
    /// in Page_Load use this shared connection.
    /// </summary>
    private void OpenConnection()
    {
		if (ConfigurationManager.AppSettings["Standalone"] == "true")
		{
			connectionString = Utilities.GetSAConn();
		}
		if (objConn == null)
        {
            objConn = new OleDbConnection(connectionString);
            objConn.Open();
        }
    }


       
    /// <summary>
    /// Setting objConn to null after disposing makes a second call do nothing and lets
    /// OpenConnection open a fresh connection if it is called again.
    /// </summary>
    private void CloseConnection()
    {
        if (objConn != null)
        {
            objConn.Close();
            objConn.Dispose();
            objConn = null;
        }
    }
    /// <summary>
    /// Runs before any control event handler on a postback, so the connection it opens and the
    /// Dval/Lval it loads are ready for those handlers.
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {

        #region Events       
        // allow to change the inch text
        (Master as CNCMaster).AddDummyField(txtDiameter.ClientID);
        (Master as CNCMaster).AddDummyField(txtLength.ClientID);
        (Master as CNCMaster).SetHelpKey("ToolRecommendFromSearch");

        // While the mm/inch row is hidden, the catalog button shows the animated image;
        // btnCatalog_Click later swaps in the static image and shows the row.
        if (!trMMorInch.Visible)
            this.btnCatalog.ImageUrl = "Graphics_Data/btns/eng/catalog_animation.gif";


        // Read here because the thread handler called further down clears Session["Dval"] and
        // Session["Lval"]; the block that restores values after a return from the catalog needs
        // these copies. A missing key converts to 0.
        double tempThreadDetailsDVal = Convert.ToDouble(Session["Dval"]);
        double tempThreadDetailsLVal = Convert.ToDouble(Session["Lval"]);

        // let the "in" "ex" appear dinamicaly
        foreach (ListItem item in this.cmbInEx.Items)
        {
            // Only the display text is localized; the values stay "IN" and "EX", and
            // cmbInEx_SelectedIndexChanged compares against the value.
            switch (item.Value)
            {
                case "IN":
                    item.Text = Utilities.GetLanguageText("techDetails_In");
                    break;
                case "EX":
                    item.Text = Utilities.GetLanguageText("techDetails_Ex");
                    break;
                default:
                    break;
            }

        }

        // Supplies ShowIfNotEmpty, which the onkeyup attributes set on the first load call.
        this.Page.ClientScript.RegisterClientScriptInclude("main", "Talrodex.js");

        // On postback the text boxes hold what the user typed. A number is stored in session
        // again, so PreRender shows the same value; text that is not a number is left to the
        // validators. double.TryParse uses the current culture here.
        double typedValue;
        if (this.Page.IsPostBack)
        {
            // SetLengthValue ignores 0, so a typed length of 0 is not stored, while a typed
            // diameter of 0 is.
            if (double.TryParse(txtLength.Text, out typedValue))
            {
                SetLengthValue(typedValue);
            }
            if (double.TryParse(txtDiameter.Text, out typedValue))
            {
                SetDiameterValue(typedValue);
            }
        }
      
        // Pressing Enter in the form submits through the catalog button.
        Form.DefaultButton = this.btnCatalog.UniqueID;

        Utilities.ApplyImageHover(btnMM);
        Utilities.ApplyImageHover(btnInch);

        // Opened on every request, postbacks included, because the selection handlers that run
        // after Page_Load call FillCombo on objConn.
        OpenConnection();

        if (!this.Page.IsPostBack)
        {
            // The table stays in the markup with Visible true but is hidden through CSS, so the
            // client script can find it by ClientID and show it once both text boxes hold text.
            tblCatalogButton.Style["display"] = "none";

            ShowCatalogButton();
            txtDiameter.Attributes["onkeyup"] = String.Format("ShowIfNotEmpty(['{0}', '{1}'], '{2}');", txtDiameter.ClientID, txtLength.ClientID, tblCatalogButton.ClientID);
            txtLength.Attributes["onkeyup"] = String.Format("ShowIfNotEmpty(['{0}', '{1}'], '{2}');", txtDiameter.ClientID, txtLength.ClientID, tblCatalogButton.ClientID);
        }
        else
        {
            // Clears any earlier message on each postback before a handler can set a new one.
            HideUserMessage();
        }
        #endregion

        // A missing key leaves the field at its default of 0.
        if(Session["Dval"]!=null)
            Dval = Convert.ToDouble(Session["Dval"]);

        if(Session["Lval"] !=null)
            Lval = Convert.ToDouble(Session["Lval"]);


        if (!IsPostBack)
        {
            // Fills the thread list straight from a reader on the shared connection. The blank
            // first item has value "-1" and empty text, and the thread handler treats empty text
            // as no selection.
            selectSQL = "SELECT ThreadProfile_Name ,threadProfile_Id FROM ThreadProfile ORDER BY ThreadProfile_Id";
            using (cmd = new OleDbCommand(selectSQL, objConn))
            {
                cmd.CommandType = CommandType.Text;
                cmbThread.ClearSelection();
                OleDbDataReader threadsReader = cmd.ExecuteReader();
                cmbThread.DataSource = threadsReader;
                cmbThread.DataValueField = "ThreadProfile_id";
                cmbThread.DataTextField = "ThreadProfile_Name";
                cmbThread.DataBind();
                threadsReader.Close();
                cmbThread.Items.Insert(0, new ListItem("", "-1"));
            }
            // The row count of the tool families goes into toolsFamilyNum.
            dsToolsFamily = DtSet.FillDtSet("SELECT ToolsFamily_Id from ToolsFamily", "ToolFamilyTypes");
            toolsFamilyNum = dsToolsFamily.Tables["ToolFamilyTypes"].Rows.Count;

            // With the blank thread item selected, these calls only run the handler's reset: all
            // dependent rows are hidden, and Dval, Lval and their session keys are cleared.
            cmbThread_SelectedIndexChanged(sender, e);
            cmbThread_SelectedIndexChanged(sender, e);
            // Restores the indexes saved by ShowToolsCatalog one step at a time. Each handler
            // fills the next list before that list's index is set, so the order thread, size, TPI,
            // In/Ex must be kept. The chain ends in btnCatalog_Click so the mm/inch buttons show
            // again.
            if (Session["tool_recommend_thread"] != null)
            {
                this.cmbThread.SelectedIndex = (int)Session["tool_recommend_thread"];
                this.cmbThread_SelectedIndexChanged(sender, e);

                if (Session["tool_recommend_size"] != null)
                {
                    this.cmbSize.SelectedIndex = (int)Session["tool_recommend_size"];
                    this.cmbSize_SelectedIndexChanged(sender, e);

                    if (Session["tool_recommend_TPI"] != null)
                    {
                        this.cmbTPI.SelectedIndex = (int)Session["tool_recommend_TPI"];
                        this.cmbTPI_SelectedIndexChanged(sender, e);

                        if (Session["tool_recommend_InEx"] != null)
                        {
                            this.cmbInEx.SelectedIndex = (int)Session["tool_recommend_InEx"];
                            this.cmbInEx_SelectedIndexChanged(sender, e);

                            this.btnCatalog_Click(sender, e);

                        }

                    }
                }
            }

            // ShowToolsCatalog sets these flags when inch was chosen. The thread handler has just
            // put both radio lists back to index 0, so index 1 is restored here, and the flags are
            // then cleared so the restore happens on one load only.
            if (Session["diameter_inch"] != null)
            {
                rdbDlst.SelectedIndex = 1;
            }
            if (Session["length_inch"] != null)
            {
                rdbLenlst.SelectedIndex = 1;
            }

            Session["diameter_inch"] = null;
            Session["length_inch"] = null;
        }

        // ShowToolsCatalog sets showCatalogBtn to 1 before redirecting. On the way back, the
        // diameter and length read at the top of Page_Load are put back into the fields, text
        // boxes and session. The flag is then reset to 0 so later loads skip this step.
        if (Convert.ToInt32(Session["showCatalogBtn"]) == 1)
        {
            Dval = tempThreadDetailsDVal;
            Lval = tempThreadDetailsLVal;

            txtDiameter.Text = tempThreadDetailsDVal.ToString();
            txtLength.Text = tempThreadDetailsLVal.ToString();
            Session["Dval"] = tempThreadDetailsDVal.ToString();
            Session["Lval"] = tempThreadDetailsLVal.ToString();
            Session["showCatalogBtn"] = 0;
        }

        // With the first In/Ex item selected, the in/ex picture stays hidden.
        if (this.cmbInEx.SelectedIndex == 0)
        {
            this.img_in_ex_Do_Lo.Style["display"] = "none";
        }
    }


    /// <summary>
    /// Pairs with the OpenConnection call in Page_Load so each request releases its connection.
    /// </summary>
    protected void Page_Unload(object sender, EventArgs e)
    {
        CloseConnection();
    }




    /// <summary>
    /// Runs after all event handlers, so the text boxes always end up showing the session values
    /// rounded to 3 decimals, whatever a handler wrote. For example, a stored 0.472440 is shown as
    /// "0.472". The format uses the current culture's decimal separator.
    /// </summary>
    protected void Page_PreRender(object sender, EventArgs e)
    {
       if (Session["Dval"] != null)
       {
           Dval = Convert.ToDouble(Session["Dval"]);
           txtDiameter.Text = (Math.Round(Dval, 3)).ToString("0.000");
     
       }
       if (Session["Lval"] != null)
       {
           Lval = Convert.ToDouble(Session["Lval"]);
           txtLength.Text = (Math.Round(Lval, 3)).ToString("0.000");
       }

    }



    /// <summary>
    /// Binds a reader on the shared objConn, then inserts a blank item with value "" at index 0. As
    /// a result, Items.Count is 2 exactly when the query returned one row, which the handlers use
    /// to pick that row automatically. The command is kept in the shared cmd field and disposed at
    /// the end.
    /// </summary>
    private void FillCombo(DropDownList objCmb, string strSQL, string strDataValueField, string strDataTextField)
    {
        cmd = new OleDbCommand(strSQL, objConn);
        cmd.CommandType = CommandType.Text;
        objCmb.ClearSelection();
        OleDbDataReader comboReader = cmd.ExecuteReader();
        objCmb.DataSource = comboReader;
        objCmb.DataValueField = strDataValueField;
        objCmb.DataTextField = strDataTextField;
        objCmb.DataBind();
        comboReader.Close();
        objCmb.Items.Insert(0, new ListItem("", ""));
        cmd.Dispose();
    }



    /// <summary>
    /// Turns a displayed profile name into the ThreadProfile_Id used in ThreadDetails and Tools
    /// queries. Four spellings map to 7, and any other name returns -1, which makes the queries
    /// built from it match no rows.
    /// </summary>
    private int GetThreadId(string threadName)
    {
        switch (threadName)
        {
            case "ISO":
                return 1;
            case "UN":
                return 2;
            case "WHIT":
                return 3;
            case "BSPT":
                return 4;
            case "NPT":
                return 5;
            case "NPTF":
                return 6;
            case "BSP":
            case "G(55)":
            case "G(55°)":
            case "BSP(G)":
                return 7;
            case "NPS":
                return 8;
            case "NPSF":
                return 9;
            case "MJ":
                return 10;
            case "UNJ":
                return 11;
            case "PG":
                return 12;
            case "ACME":
                return 14;
            case "ABUT":
                return 15;
        }
        return -1;
    }

    /// <summary>
    /// returns a numeric value formatted for use in SQL text, or NULL when it is not a number
    /// </summary>
    private static string ToSqlNumber(string value)
    {
        // Commas become dots before an invariant parse, so "1,5" gives "1.5" and "1,000" gives
        // "1.000", which is written as "1". With "NULL", a condition such as "[Size]=NULL" matches
        // no rows in SQL.
        double number;
        if (value != null && double.TryParse(value.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, out number))
            return number.ToString(CultureInfo.InvariantCulture);
        return "NULL";
    }


    #region Protected handlers

     /// <summary>     
     /// enable attribute changes when radio button list selection is changes
     /// </summary>     
     protected void rdbDlst_SelectedIndexChanged(object sender, EventArgs e)
     {
         // When the text box holds a number, TryParse below overwrites this session value, so the
         // conversion works from the text as shown.
         if (Session["Dval"] != null)
         {
             Dval = Convert.ToDouble(Session["Dval"]);
         }

         // Text that is not a number is left to the validator, and nothing is converted.
         if (txtDiameter.Text != "" && txtDiameter.Text != "0" && !double.TryParse(txtDiameter.Text, out Dval))
         {
             return;
         }

         // inch diamter selected
         if (rdbDlst.SelectedItem.Value == "inch")
         {
             // The flag is read on the next first load to restore the inch selection; the mm
             // branch removes it.
             Session["diameter_inch"] = true;
             if (txtDiameter.Text != "" && txtDiameter.Text != "0")
             {
                 if (Dval == 0)
                 {
                     Dval = Convert.ToDouble(txtDiameter.Text.Replace(",", "."));
                 }

                 // Text is taken to be in mm and turned into inches, for example 12 → 0.47244,
                 // shown as "0.472". Toggling back works from the 3-decimal text: 0.472 × 25.4 =
                 // 11.9888, shown as "11.989", so each round trip can shift the last digit.
                 Dval = Dval / 25.4;
                 SetDiameterValue (Dval);
                 return;
             }
         }
             // mm diamter selected
         else if (rdbDlst.SelectedItem.Value == "mm")
         {
             Session.Remove("diameter_inch");
             if (txtDiameter.Text != "" && txtDiameter.Text != "0")
             {
                 if (Dval == 0)
                 {
                     Dval = Convert.ToDouble(txtDiameter.Text.Replace(",", "."));
                 }
                 // Text is taken to be in inches and turned into mm, for example 0.5 → 12.7.
                 Dval = Dval * 25.4;
                 SetDiameterValue(Dval);
             }
         }
     }



         /// <summary>     
         /// enable attribute changes when radio button list selection is changes
         /// </summary>     
     protected void rdbLenlst_SelectedIndexChanged(object sender, EventArgs e)
     {
         // As with the diameter, a numeric text replaces the session value before converting.
         if (Session["Lval"] != null)
         {
             Lval = Convert.ToDouble(Session["Lval"]);
         }

         if (txtLength.Text != "" && txtLength.Text != "0" && !double.TryParse(txtLength.Text, out Lval))
         {
             return;
         }

         if (rdbLenlst.SelectedItem.Value == "inch")
         {
             Session["length_inch"] = true;
             if (txtLength.Text != "" && txtLength.Text != "0")
             {
                 if (Lval == 0)
                 {
                     Lval = Convert.ToDouble(txtLength.Text.Replace(",", "."));
                 }

                 // Same inch conversion as for the diameter. Unlike the diameter handler, this one
                 // also reveals the catalog table, because a length now exists.
                 Lval = Lval / 25.4;
                 SetLengthValue (Lval);               
                 tblCatalogButton.Style["display"] = "";
                 return;
             }
         }
         else if (rdbLenlst.SelectedItem.Value == "mm")
         {
             Session.Remove  ("length_inch");
             if (txtLength.Text != "" && txtLength.Text != "0")
             {
                 if (Lval == 0)
                 {
                     Lval = Convert.ToDouble(txtLength.Text.Replace(",", "."));
                 }
                 
                 // Inch to mm, for example 1.25 → 31.75; the catalog table is shown in this branch
                 // as well.
                 Lval = Lval * 25.4;
                 SetLengthValue(Lval);
                 tblCatalogButton.Style["display"] = "";
             }
         }
     }




    // *****************************************************************
    // ComboThread_SelectedIndexChanged
    //
    // enable attribute changes when treaed combo selection is changes
    // *****************************************************************
    protected void cmbThread_SelectedIndexChanged(object sender, EventArgs e)
    {
        // re-set all
        this.tblCatalogButton.Style["display"] = "none";
        // Any thread change invalidates the size, TPI, In/Ex, diameter and length chosen before,
        // so all of them are cleared and their rows hidden before the new lists are built.
        this.Dval = 0; this.Lval = 0;
        Session["Dval"] = null;
        Session["Lval"] = null;
        rdbDlst.SelectedIndex = 0;
        rdbLenlst.SelectedIndex = 0;
        img_in_ex_Do_Lo.Style["display"] = "none";

        trThreadFormSize.Visible = false;
        trThreadFormTPI.Visible = false;
        trThreadFormInEx.Visible = false;

        tblDiameter.Visible = false;
        tblLength.Visible = false;

        cmbInEx.SelectedIndex = 0;

        // The blank first item has empty text, so choosing it leaves only the reset above.
        if (cmbThread.SelectedItem != null && !String.IsNullOrEmpty(cmbThread.SelectedItem.Text))
        {
            
            // Query fragments joined below as SELECT column + FROM ThreadDetails WHERE
            // ThreadProfile_Id= + id.
            string strSQL1 = " FROM ThreadDetails WHERE ThreadProfile_Id=", strSQL2 = "SELECT ThreadProfile_Name FROM ThreadProfile";
            string strSQLTPI = "SELECT TPI";
            string strSQLSize = "SELECT [Size], [Desc] ";
            
            txtDiameter.Text = "";
            txtLength.Text = "";
            
            // ISO lists pitches, and UN, WHIT, ABUT and ACME list TPI from ThreadDetails. MJ and
            // UNJ take the distinct pitches of matching Tools rows instead. Pipe and PG names fill
            // the size list first, and their TPI list is filled by cmbSize_SelectedIndexChanged. A
            // name in none of these groups leaves every row hidden.
            switch (cmbThread.SelectedItem.Text)
            {
                case "ISO":
                    strSQL2 = strSQLTPI +strSQL1 +GetThreadId(cmbThread.SelectedItem.Text)+" ORDER BY TPI";
                    FillCombo(cmbTPI, strSQL2, "TPI", "TPI");
                    this.lblTPI.Text = Utilities.GetLanguageText("toolRco_Pitch");
                    trThreadFormTPI.Visible = true;
                    txtDiameter.Text = "";
                    txtLength.Text = "";
                    break;
                case "UNJ":
                case "MJ":
                    string strSQL1x ;
                    string strSQLTPIx;

                    strSQL1x = " FROM Tools WHERE Tools_ThreadProfile_Id=";
                    strSQLTPIx = "SELECT DISTINCT TOOLS_PITCH";
                    strSQL2 = strSQLTPIx + strSQL1x + GetThreadId(cmbThread.SelectedItem.Text);
                    FillCombo(cmbTPI, strSQL2, "TOOLS_PITCH", "TOOLS_PITCH");
                    // MJ is labelled as pitch and UNJ as TPI, though both come from the same Tools
                    // column.
                    if (cmbThread.SelectedItem.Text == "MJ")
                    {
                        this.lblTPI.Text =Utilities.GetLanguageText("toolRco_Pitch");
                    }
                    else
                    {
                        this.lblTPI.Text = Utilities.GetLanguageText("toolRco_TPI");
                    }
                    this.trThreadFormTPI.Visible = true;
                    txtDiameter.Text = "";
                    txtLength.Text = "";
                    break;
                case "UN":
                case "WHIT":
                case "ABUT":
                case "ACME":
                    strSQL2 = strSQLTPI + strSQL1+  GetThreadId(cmbThread.SelectedItem.Text)+" order by TPI";
                    FillCombo(cmbTPI, strSQL2, "TPI", "TPI");
                    this.lblTPI.Text = Utilities.GetLanguageText("toolRco_TPI");
                    trThreadFormTPI.Visible = true;
                    txtDiameter.Text = "";
                    txtLength.Text = "";
                    break;
                default:
                    if (cmbThread.SelectedItem.Text == "BSP" || cmbThread.SelectedItem.Text == "BSPT" ||
                                         cmbThread.SelectedItem.Text == "NPT" || cmbThread.SelectedItem.Text == "NPTF" ||
                                         cmbThread.SelectedItem.Text == "G(55)" || cmbThread.SelectedItem.Text == "BSP(G)" || cmbThread.SelectedItem.Text == "NPS" || cmbThread.SelectedItem.Text == "NPSF" || cmbThread.SelectedItem.Text == "PG")
                    {
                        strSQL2 = strSQLSize + strSQL1 + GetThreadId(cmbThread.SelectedItem.Text) + " Order by [Size]";
                        this.lblTPI.Text = Utilities.GetLanguageText("toolRco_TPI");
                        FillCombo(cmbSize, strSQL2, "Size", "Desc");
                        trThreadFormSize.Visible = true;
                    }
                    
                   break;
            }
            // A list filled here with one real value (Count 2 with the blank item) has it chosen,
            // and the chain moves on as if the user had picked it.
            if (this.trThreadFormTPI.Visible && this.cmbTPI.Items.Count == 2)
            {
                this.cmbTPI.SelectedIndex = 1;
                this.cmbTPI_SelectedIndexChanged(sender, e);
            }
            if (this.trThreadFormSize.Visible && this.cmbSize.Items.Count == 2)
            {
                this.cmbSize.SelectedIndex = 1;
                this.cmbSize_SelectedIndexChanged(sender, e);
            }
            // The label text chosen above is also kept in session under TpiPichSize.
            Session["TpiPichSize"] = this.lblTPI.Text;

        }
    }

    #region btn catalog clicks

    /// <summary>
    /// Both catalog buttons share ShowToolsCatalog and differ only in the product unit stored in
    /// UserSelection.
    /// </summary>
    protected void btnMM_Click(object sender, EventArgs e)
    {
        ShowToolsCatalog(UserThreadDetails.e_Product_mmORinch.mm);
    }

    protected void btnInch_Click(object sender, EventArgs e)
    {
        ShowToolsCatalog(UserThreadDetails.e_Product_mmORinch.inch);
    }

    /// <summary>
    /// Runs only when the page validators pass. It gathers the typed values and the list choices
    /// into UserSelection, then tries the tool-family queries in order until one returns rows. On a
    /// match it saves everything the page needs to restore itself and redirects; otherwise it shows
    /// a localized message.
    /// </summary>
    private void ShowToolsCatalog(UserThreadDetails.e_Product_mmORinch mmOrInch)
    {
        this.Page.Validate();
        if (this.Page.IsValid)
        {
            double lngVal = Convert.ToDouble(txtLength.Text.Replace(",", "."));
            double dblVal = Convert.ToDouble(txtDiameter.Text.Replace(",", "."));
            string strThreadName = Convert.ToString(this.cmbThread.SelectedItem);
            Dval = dblVal;
            Lval = lngVal;
            Session["Dval"] = Dval;
            Session["Lval"] = Lval;

            // DropDownList.Text returns the selected value; when both measurements are positive,
            // the selected item's displayed text is used instead.
            string strTpi = cmbTPI.Text;
            if (lngVal > 0 && dblVal > 0)
            {
                strTpi = Convert.ToString(cmbTPI.SelectedItem);
            }

            // Items[1] of each radio list is the inch choice; ShowToolsCatalog and
            // rdbDlst_SelectedIndexChanged both rely on that position.
            if (rdbDlst.Items[1].Selected)
            {
                dblVal = mainFun.CMm(Dval, 2);
            }
            else
            {
                dblVal = Dval;
            }


            // seting the selecteg length value in: mivLENLST
            if (rdbLenlst.Items[1].Selected)
            {
                lngVal = mainFun.CMm(Lval, 2);
            }
            else
            {
                lngVal = Lval;
            }
            double TPI = Convert.ToDouble(strTpi);
            // The profile id is looked up by the displayed name, with single quotes doubled so a
            // quote in the name stays inside the SQL string literal.
            int ThreadProfileId = Convert.ToInt32(dataFunction.bringVal("SELECT ThreadProfile_id FROM ThreadProfile WHERE ThreadProfile_Name='" + strThreadName.Replace("'", "''") + "'"));
            string selectInEx = cmbInEx.SelectedValue;
            // The In/Ex value is checked only after the numeric parsing above, so an unparsable
            // TPI fails before this message can appear.
            if (String.IsNullOrEmpty(selectInEx))
            {
                ShowUserMessage("Please select Internal / External");
                return;
            }
            
            this.UserSelection.Product_mmORinch = mmOrInch;
            this.UserSelection.Diameter = dblVal;
            this.UserSelection.Length = lngVal;
            this.UserSelection.ThreadProfile = strThreadName;
            this.UserSelection.ThreadProfileId = ThreadProfileId;
            this.UserSelection.Tpi = TPI;
            this.UserSelection.TpiName = TpiName(ThreadProfileId);
            // Size is set to 0 for every profile id other than 1, 2 and 3.
            if (ThreadProfileId != 1 && ThreadProfileId != 2 && ThreadProfileId != 3)
            {
                this.UserSelection.Size = 0;
            }
            this.UserSelection.InEx = selectInEx;

            // always way in excel Dval = mm value
            if (rdbDlst.Items[1].Selected)
            {
                UserSelection.ThreadOD_Inch = Dval;
                UserSelection.ThreadOD_mm = mainFun.CMm(Dval, 8);
                UserSelection.ThreadODRbtn = UserThreadDetails.e_Product_mmORinch.inch;
            }
            else
            {
                UserSelection.ThreadODRbtn = UserThreadDetails.e_Product_mmORinch.mm;
                UserSelection.ThreadOD_mm = Dval;
                UserSelection.ThreadOD_Inch = Math.Round(mainFun.CInch(Dval, 8), 3);
            }

            // always way in excel Lval = mm value
            if (rdbLenlst.Items[1].Selected)
            {
                UserSelection.Length_depthOfThreadRbtn = UserThreadDetails.e_Product_mmORinch.inch;
                UserSelection.Length_depthOfThread_Inch = Lval;
                UserSelection.Length_depthOfThread_mm = mainFun.CMm(Lval, 8);
            }
            else
            {

                UserSelection.Length_depthOfThreadRbtn = UserThreadDetails.e_Product_mmORinch.mm;
                UserSelection.Length_depthOfThread_mm = Lval;
                UserSelection.Length_depthOfThread_Inch = Math.Round(mainFun.CInch(Lval, 8), 3);
            }

            // Each family query runs only if every earlier one found nothing, so at most one match
            // is needed. Only the true/false result is kept, and the matching rows themselves are
            // not stored. A null DataSet from FillDtSet counts as no match. The last three checks
            // use DataTables returned directly, with no null check.
            bool ok = false;

            DataSet currentToolsFamilyDataSet = new DataSet();

            // select from EMTTools
            currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectEMTToolsQuery(this.UserSelection), "EMTTools");
            if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["EMTTools"].Rows.Count > 0)
            {
                ok = true;
            }

            else
            {
                // select from MTBTools
                currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTBToolsQuery(this.UserSelection), "MTBTools");
                if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTBTools"].Rows.Count > 0)
                {
                    ok = true;
                }

                else
                {
                    // select from MTSHTools
                    currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTSHToolsQuery(this.UserSelection), "MTSHTools");
                    if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTSHTools"].Rows.Count > 0)
                    {
                        ok = true;
                    }

                    else
                    {
                        // select from MTSTools
                        currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTSToolsQuery(this.UserSelection), "MTSTools");
                        if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTSTools"].Rows.Count > 0)
                        {
                            ok = true;
                        }

                        else
                        {
                            // select from MTTools
                            currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTToolsQuery(this.UserSelection), "MTTools");
                            if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTTools"].Rows.Count > 0)
                            {
                                ok = true;
                            }

                            else
                            {
                                // select from MTZTools
                                currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTZToolsQuery(this.UserSelection), "MTZTools");
                                if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTZTools"].Rows.Count > 0)
                                {
                                    ok = true;
                                }

                                else
                                {
                                    // select from MTITools
                                    currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.UserSelection, 8), "MTITools");
                                    if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTITools"].Rows.Count > 0)
                                    {
                                        ok = true;
                                    }

                                    else
                                    {
                                        // select from MTIFTools
                                        currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMTIToolsQuery(this.UserSelection, 17), "MTIFTools");
                                        if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MTIFTools"].Rows.Count > 0)
                                        {
                                            ok = true;
                                        }

                                        else
                                        {
                                            // select from DMTTools
                                            currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectDMTToolsQuery(this.UserSelection, 16), "DMTTools");
                                            if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["DMTTools"].Rows.Count > 0)
                                            {
                                                ok = true;
                                            }

                                            else
                                            {
                                                // select from MMTTools
                                                currentToolsFamilyDataSet = DtSet.FillDtSet(ToolFamiliesSelectionMethods.SelectMMTToolsQuery(this.UserSelection), "MMTTools");
                                                if (currentToolsFamilyDataSet != null && currentToolsFamilyDataSet.Tables["MMTTools"].Rows.Count > 0)
                                                {
                                                    ok = true;
                                                }

                                                else
                                                {
                                                    Dictionary<string, double> dicOut = new Dictionary<string, double>();
                                                    // select from SRTools
                                                    DataTable checkForExistSRTools = ToolFamiliesSelectionMethods.SelectSRToolsQuery(this.UserSelection);
                                                    if (checkForExistSRTools.Rows.Count > 0)
                                                    {
                                                        ok = true;
                                                    }

                                                    else
                                                    {
                                                         DataTable checkForExistDTRTools = ToolFamiliesSelectionMethods.SelectDTRorCMTToolsQuery(this.UserSelection, "13", ref dicOut);
                                                        if (checkForExistDTRTools.Rows.Count > 0)
                                                        {
                                                            ok = true;
                                                        }
                                                        else
                                                        {
                                                            // select from SRHTools
                                                            checkForExistSRTools = ToolFamiliesSelectionMethods.SelectSRHToolsQuery(this.UserSelection);
                                                            if (checkForExistSRTools.Rows.Count > 0)
                                                            {
                                                                ok = true;
                                                            }

                                                            else
                                                            {
                                                                ok = false;
                                                            }
                                                       }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }


            }

            // Saves the selection for the catalog page and the list indexes and text box texts for
            // restoring this page. The showCatalogBtn flag makes Page_Load restore the values once
            // on return. Response.Redirect with only a URL ends the current response, so nothing
            // after it runs.
            if (ok)
            {
                Session.Remove("SelectedToolFamilyValue");
                Session["UsrSelect"] = UserSelection;
                Session["FromToolRecommend"] = true;
                Session["tool_recommend_thread"] = cmbThread.SelectedIndex;
                Session["tool_recommend_size"] = cmbSize.SelectedIndex;
                Session["tool_recommend_TPI"] = cmbTPI.SelectedIndex;
                Session["tool_recommend_InEx"] = cmbInEx.SelectedIndex;

                Session["showCatalogBtn"] = 1;
                Session["Dval"] = txtDiameter.Text;
                Session["Lval"] = txtLength.Text;

                if (rdbDlst.SelectedIndex == 1)
                {
                    Session["diameter_inch"] = 1;
                }
                if (rdbLenlst.SelectedIndex == 1)
                {
                    Session["length_inch"] = 1;
                }
                Response.Redirect("NewCatalog.aspx");
            }
            else
            {
                // No family matched, so the page stays as it is and shows the localized no-tool
                // message.
                string strMsg = Utilities.GetLanguageText("MSGNOTOOLFOUND");
                ShowUserMessage(strMsg);
            }
        }
    }

    #endregion


    /// <summary>
    /// Reveals the mm/inch row and swaps the button image. Page_Load also calls this at the end of
    /// the restore chain, so a returning user sees the unit buttons again.
    /// </summary>
    protected void btnCatalog_Click(object sender, EventArgs e)
    {
        tblCatalogButton.Visible = true;
        tblCatalogButton.Style["display"] = "";
        trMMorInch.Visible = true;
        this.btnCatalog.ImageUrl = "Graphics_Data/btns/eng/catalog_R.gif";
        Utilities.ApplyImageHover(btnCatalog);
    }



    /// <summary>
    /// get a thread idv returns pitch or tpi as selectedThread
    /// </summary>
    /// <param name="threadId"></param>
    /// <returns></returns>
    private string TpiName(int threadId)
    {
        string tpiName = "";
        if (threadId == 1)
        {
            tpiName = "pitch";
        }
        else
        {
            tpiName = "tpi";
        }


        return tpiName;
    }

    protected void cmbTPI_Unload(object sender, EventArgs e)
    {
    }


    protected void cmbThread_DataBound(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// A size change clears the diameter and length. For pipe and PG profiles it fills the TPI list
    /// for that size and shows the In/Ex row. Picking the blank size gives "[Size]=NULL", so the
    /// TPI list holds only its blank item. When exactly one TPI exists, it is selected and passed
    /// through cmbTPI_SelectedIndexChanged.
    /// </summary>
    protected void cmbSize_SelectedIndexChanged(object sender, EventArgs e)
    {

        string strSQL;
        string selectedThread = cmbThread.SelectedItem.Text;

        tblDiameter.Visible = false;
        tblLength.Visible = false;
        this.tblCatalogButton.Style["display"] = "none";

        this.Dval = 0; this.Lval = 0;
        Session["Dval"] = null;
        Session["Lval"] = null;
        txtDiameter.Text = "";
        txtLength.Text = "";

        img_in_ex_Do_Lo.Style["display"] = "none";

        switch (selectedThread)
        {
            // Size - In & Ex is Referring to Diameter
            case "BSP":
            case "BSP(G)":
            case "G(55)":
            case "BSPT":
            case "NPT":
            case "NPTF":
            case "NPS":
            case "NPSF":
            case "PG":
                strSQL = "SELECT TPI FROM ThreadDetails WHERE ThreadProfile_Id=" + GetThreadId(selectedThread) + " AND [Size]=" + ToSqlNumber(cmbSize.SelectedValue);
                FillCombo(cmbTPI, strSQL, "TPI", "TPI");
                trThreadFormTPI.Visible = true;
                trThreadFormInEx.Visible = true;
                cmbInEx.SelectedIndex = 0;
                if (cmbTPI.Items.Count == 2)
                {
                    cmbTPI.SelectedIndex = 1;
                    cmbTPI_SelectedIndexChanged(sender, e);
                }
                    break;
        }
    }



    /// <summary>
    /// Shows the in/ex picture and the diameter and length tables. For UN internal threads it also
    /// offers a list of small sizes, and for pipe and PG profiles it fills the diameter and length
    /// from ThreadDetails.
    /// </summary>
    protected void cmbInEx_SelectedIndexChanged(object sender, EventArgs e)
    {
        string strSQL;

        // The catalog table appears here only if both text boxes already hold text; the
        // pipe-thread block further down can show it as well.
        if (txtLength.Text != "" && txtDiameter.Text != "")
        {
            tblCatalogButton.Style["display"] = "";
        }

        // change pictures depends on selection
        if (cmbInEx.SelectedValue == "IN")
        {
            this.img_in_ex_Do_Lo.ImageUrl = "~/Graphics_Data/graphic/PG1_IN.gif";
        }
        else
        {
            this.img_in_ex_Do_Lo.ImageUrl = "~/Graphics_Data/graphic/PG1_EX.gif";
        }

        img_in_ex_Do_Lo.Style["display"] = "";

        if (this.cmbInEx.SelectedItem.Text != "")
        {
            lstBoxDiameter.Style["display"] = "none";
            // UN Specialspecial tables starts
            if (Convert.ToString(this.cmbThread.SelectedItem) == "UN" && this.cmbInEx.SelectedIndex == 1)
            {
                OleDbConnection ObjConn2 = ConnectTODB.OpenConn();
                OleDbCommand objQuery2 = new OleDbCommand("SELECT [Size], Diameter_mm FROM UN_SmallSize WHERE TPI = " + ToSqlNumber(Convert.ToString(this.cmbTPI.SelectedItem)), ObjConn2);

                DataSet Ds2 = new DataSet("UN");
                OleDbDataAdapter Da2 = new OleDbDataAdapter(objQuery2);
                Da2.Fill(Ds2);

                DataTable userTable = Ds2.Tables[0];

                ObjConn2.Close();
                lstBoxDiameter.Items.Clear();

                // The localized "Other" entry always comes first;
                // lstBoxDiameter_SelectedIndexChanged compares against the same text to clear the
                // diameter.
                lstBoxDiameter.Items.Add(Utilities.GetLanguageText("toolRco_Other"));

                foreach (DataRow row in userTable.Rows)
                {
                    // While showCatalogBtn is 1, during a restore after the catalog, each row
                    // clears and hides the list instead of adding to it, so the list ends empty.
                    // An empty result leaves only "Other", with the list still hidden.
                    if (userTable.Rows.Count > 0 && Convert.ToInt32(Session["showCatalogBtn"]) != 1)
                    {

                        lstBoxDiameter.Items.Add(Convert.ToString(row[0]));
                        lstBoxDiameter.Style["display"] = "";
                    }
                    else
                    {
                        lstBoxDiameter.Items.Clear();
                        lstBoxDiameter.Style["display"] = "none";
                    }
                }

            }

            tblDiameter.Visible = true;
            tblLength.Visible = true;


            // BSP THREAD PROFILE
            if (cmbThread.SelectedItem.Text == "BSP" || cmbThread.SelectedItem.Text == "BSP(G)" ||
                cmbThread.SelectedItem.Text == "G(55)" || cmbThread.SelectedItem.Text == "BSPT" || cmbThread.SelectedItem.Text == "NPT" ||
                cmbThread.SelectedItem.Text == "NPTF" || cmbThread.SelectedItem.Text == "NPS" || cmbThread.SelectedItem.Text == "NPSF" || cmbThread.SelectedItem.Text == "PG")
            {
                // Diameter and length come from ThreadDetails for the chosen profile and size, and
                // both radio lists go back to their first item. SetLengthValue skips a length of
                // 0, leaving the length text empty.
                strSQL = "SELECT Diameter FROM ThreadDetails WHERE ThreadProfile_Id=" + GetThreadId(cmbThread.SelectedItem.Text) + " AND [Size]=" + ToSqlNumber(cmbSize.SelectedValue);
                SetDiameterValue(Convert.ToDouble(dataFunction.bringVal(strSQL)));
                strSQL = "SELECT Length FROM ThreadDetails WHERE ThreadProfile_Id=" + GetThreadId(cmbThread.SelectedItem.Text) + " AND [Size]=" + ToSqlNumber(cmbSize.SelectedValue);
                SetLengthValue(Convert.ToDouble(dataFunction.bringVal(strSQL)));
                rdbDlst.SelectedIndex = 0;
                rdbLenlst.SelectedIndex = 0;
            }

            // BSPT tables starts
            if (cmbThread.SelectedItem.Text == "BSPT" || cmbThread.SelectedItem.Text == "NPT" ||
                    cmbThread.SelectedItem.Text == "NPTF" || cmbThread.SelectedItem.Text == "BSP(G)" ||
                    cmbThread.SelectedItem.Text == "NPS" || cmbThread.SelectedItem.Text == "NPSF"
                    )
            {
                // For these six profiles the catalog table is shown at once, since diameter and
                // length were filled above.
                tblCatalogButton.Style["display"] = "";
            }
        }
    }


    /// <summary>
    /// A TPI change clears everything after it. The In/Ex row is shown again only when a TPI with a
    /// non-empty value is selected; the blank item from FillCombo has value "", so choosing it
    /// keeps the row hidden.
    /// </summary>
    protected void cmbTPI_SelectedIndexChanged(object sender, EventArgs e)
    {
        trThreadFormInEx.Visible = false;
        tblDiameter.Visible = false;
        tblLength.Visible = false;
        this.tblCatalogButton.Style["display"] = "none";
        this.Dval = 0; this.Lval = 0;

        txtDiameter.Text = "";
        txtLength.Text = "";

        Session["Dval"] = null;
        Session["Lval"] = null;

        img_in_ex_Do_Lo.Style["display"] = "none";

        string firstSelectedItem = null;

        if (cmbTPI.SelectedItem != null)
        {
            firstSelectedItem = cmbTPI.SelectedItem.Value;
        }

        if (!string.IsNullOrEmpty(firstSelectedItem))
        {
            this.cmbInEx.SelectedIndex = 0;
            this.trThreadFormInEx.Visible = true;
        }
    }



    /// <summary>
    /// Toggles server-side Visible, which removes the table from the markup entirely. The
    /// Style["display"] switches used elsewhere keep the table rendered but hidden, so the client
    /// script can still find it.
    /// </summary>
    private void ShowCatalogButton()
    {

        tblCatalogButton.Visible = true;
    }

    private void HideCatalogButton()
    {

        tblCatalogButton.Visible = false;
    }

    #endregion

    #region methods

    /// <summary>
    /// Writes the value with 3 decimals in the current culture and, when asked, stores the
    /// full-precision double in session. For example, 0.47244 shows as "0.472" but stays 0.47244 in
    /// Session["Dval"].
    /// </summary>
    private void SetDiameterValue(double diameter, bool blnSaveSession)
    {
        txtDiameter.Text = diameter.ToString("0.000");
        if (blnSaveSession)
            Session["Dval"] = diameter;
    }

    private void SetDiameterValue(double diameter)
    {
        SetDiameterValue(diameter, true);
    }


    /// <summary>
    /// A length of 0 is ignored, so the previous text and session value stay; any other value is
    /// shown with 3 decimals and stored at full precision.
    /// </summary>
    private void SetLengthValue(double length)
    {
        if (length == 0)
            return;
        txtLength.Text = length.ToString("0.000");
        Session["Lval"] = length;
    }

    /// <summary>
    /// The message is set as InnerHtml, so any markup in it is rendered. A null or empty message
    /// hides the label, which is how HideUserMessage works.
    /// </summary>
    private void ShowUserMessage(string sMessage)
    {
        this.lblUserMessage.InnerHtml = sMessage;
        this.lblUserMessage.Visible = !String.IsNullOrEmpty(sMessage);
    }

    private void HideUserMessage()
    {
        this.ShowUserMessage(null);
    }

    #endregion

    #region Events

    /// <summary>
    /// "Other" clears the diameter for free entry. Any other size looks up Diameter_mm through a
    /// parameterized query on its own connection. With the inch radio selected, the value is
    /// divided by 25.4, so 12.7 becomes 0.5, which PreRender shows as "0.500". The list is hidden
    /// afterwards either way.
    /// </summary>
    protected void lstBoxDiameter_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (lstBoxDiameter.SelectedValue == Utilities.GetLanguageText("toolRco_Other"))
        {
            txtDiameter.Text = "";
            Session["Dval"] = null;
        }
        else
        {
            OleDbConnection ObjConn4 = ConnectTODB.OpenConn();
            OleDbCommand objQury4 = new OleDbCommand(" SELECT Diameter_mm  FROM UN_SmallSize  WHERE [Size] = ?", ObjConn4);
            objQury4.Parameters.AddWithValue("@Size", lstBoxDiameter.SelectedValue);
            string strDim = objQury4.ExecuteScalar().ToString();
            ObjConn4.Close();

            if (rdbDlst.SelectedIndex == 1)
                strDim = (Convert.ToDouble(strDim) / 25.4).ToString();

            Session["Dval"] = strDim;
            txtDiameter.Text = strDim;
        }
        lstBoxDiameter.Style["display"] = "none";
    }

    #endregion
}
