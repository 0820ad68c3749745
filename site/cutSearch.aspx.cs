using System;
using System.Data;
using System.Data.OleDb;
using System.Web.UI;
using System.Web.UI.WebControls;
using myLornedorClassLibrary.help;

/// <summary>
/// The tool search: the user picks a tool family and gets its tools, or its holders and inserts,
/// each linked to its details (ToolDetails.aspx?id=N&amp;table=tool|mth|mti). The chosen family is
/// kept in Session["ToolSearch_Data"], which ToolDetails reads.
/// </summary>
public partial class cutSearch : System.Web.UI.Page
{
    protected void Page_Load(object sender, EventArgs e)
    {
        ((CNCMaster)this.Master).SetHelpKey("ToolSearchFromMenu");
        ((CNCMaster)this.Master).AddHistoryItem("Back to Main Menu", "MainMenu.aspx");
        gvTools.Caption = Utilities.GetLanguageText("ToolSearchTools");
        gvHolders.Caption = Utilities.GetLanguageText("ToolSearchHolders");
        gvInserts.Caption = Utilities.GetLanguageText("ToolSearchInserts");

        if (!IsPostBack)
        {
            // Closing the reader also closes the shared connection.
            using (OleDbDataReader familiesReader = myLornedorClassLibrary.Data.dataRead.getdataReader("SELECT ToolsFamily_Id, ToolsFamily_Name FROM ToolsFamily ORDER BY ViewOrder"))
            {
                cmbFamilies.DataSource = familiesReader;
                cmbFamilies.DataValueField = "ToolsFamily_Id";
                cmbFamilies.DataTextField = "ToolsFamily_Name";
                cmbFamilies.DataBind();
            }
            cmbFamilies.Items.Insert(0, new ListItem(Utilities.GetLanguageText("ToolSearchChoose"), string.Empty));
        }
    }

    protected void cmbFamilies_SelectedIndexChanged(object sender, EventArgs e)
    {
        int familyId;
        int found = 0;
        if (int.TryParse(cmbFamilies.SelectedValue, out familyId))
        {
            // ToolDetails compares FamilyValue with the family id as text ("13").
            ToolSearchData searchData = new ToolSearchData();
            searchData.FamilyValue = cmbFamilies.SelectedValue;
            Session["ToolSearch_Data"] = searchData;

            found += FillGrid(gvTools, "SELECT Tools_id, Tools_OrderingCode, Tools_Pitch, Tools_In_Ex, Tools_mmORinch FROM Tools WHERE Tools_ToolsFamily_id = ? ORDER BY Tools_OrderingCode", familyId);
            found += FillGrid(gvHolders, "SELECT MillToolsHolder_Id, MillToolsHolder_OrderingCode, MillToolsHolder_mmORinch FROM MillToolsHolder WHERE MillToolsHolder_ToolsFamily_id = ? ORDER BY MillToolsHolder_OrderingCode", familyId);
            found += FillGrid(gvInserts, "SELECT MillToolsInserts_Id, MillToolsInserts_OrderingCode, MillToolsInserts_Pitch, MillToolsInserts_In_Ex, MillToolsInserts_mmORinch FROM MillToolsInserts WHERE MillToolsInserts_ToolsFamily_id = ? ORDER BY MillToolsInserts_OrderingCode", familyId);
        }
        else
        {
            FillGrid(gvTools, null, 0);
            FillGrid(gvHolders, null, 0);
            FillGrid(gvInserts, null, 0);
        }
        lblNoTools.Visible = (familyId > 0 && found == 0);
    }

    /// <summary>
    /// Lists the rows of the family in the grid and returns their number; the grid is hidden when
    /// it has none. A null sql empties the grid.
    /// </summary>
    private int FillGrid(GridView grid, string sql, int familyId)
    {
        OleDbDataReader reader = null;
        if (sql != null)
        {
            OleDbCommand cmd = new OleDbCommand(sql, myLornedorClassLibrary.Data.ConnectTODB.OpenConn());
            cmd.Parameters.AddWithValue("?", familyId);
            // Closing the reader also closes the shared connection.
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection);
        }
        grid.DataSource = reader;
        grid.DataBind();
        if (reader != null)
            reader.Close();
        grid.Visible = grid.Rows.Count > 0;
        return grid.Rows.Count;
    }
}
