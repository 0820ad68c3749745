public partial class ToolRecommed {
    protected global::System.Web.UI.WebControls.DropDownList cmbThread;
    protected global::System.Web.UI.HtmlControls.HtmlTableRow trThreadFormSize;
    protected global::System.Web.UI.WebControls.DropDownList cmbSize;
    protected global::System.Web.UI.HtmlControls.HtmlTableRow trThreadFormTPI;
    protected global::System.Web.UI.WebControls.Label lblTPI;
    protected global::System.Web.UI.WebControls.DropDownList cmbTPI;
    protected global::System.Web.UI.HtmlControls.HtmlTableRow trThreadFormInEx;
    protected global::System.Web.UI.WebControls.DropDownList cmbInEx;
    protected global::System.Web.UI.WebControls.Image img_in_ex_Do_Lo;
    protected global::System.Web.UI.HtmlControls.HtmlTable tblDiameter;
    protected global::System.Web.UI.WebControls.TextBox txtDiameter;
    protected global::System.Web.UI.WebControls.RadioButtonList rdbDlst;
    protected global::System.Web.UI.WebControls.ListBox lstBoxDiameter;
    protected global::System.Web.UI.HtmlControls.HtmlTable tblLength;
    protected global::System.Web.UI.WebControls.TextBox txtLength;
    protected global::System.Web.UI.WebControls.RadioButtonList rdbLenlst;
    protected global::System.Web.UI.HtmlControls.HtmlTable tblCatalogButton;
    protected global::System.Web.UI.WebControls.ImageButton btnCatalog;
    protected global::System.Web.UI.HtmlControls.HtmlTableRow trMMorInch;
    protected global::System.Web.UI.WebControls.ImageButton btnMM;
    protected global::System.Web.UI.WebControls.ImageButton btnInch;
    protected global::System.Web.UI.HtmlControls.HtmlGenericControl lblUserMessage;
}
