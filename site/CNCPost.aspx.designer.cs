// The controls of CNCPost.aspx that the page's code uses (Visual Studio style designer file).

public partial class CNCPost
{
    protected global::System.Web.UI.WebControls.TextBox txtOrderCode;
    protected global::System.Web.UI.WebControls.TextBox txtL;
    protected global::System.Web.UI.WebControls.TextBox txtD;
    protected global::System.Web.UI.WebControls.TextBox txtD1;
    protected global::System.Web.UI.WebControls.TextBox TxtLOCl;
    protected global::System.Web.UI.WebControls.TextBox txtThread;
    protected global::System.Web.UI.WebControls.TextBox txtDiameter;
    protected global::System.Web.UI.WebControls.TextBox txtLength;
    protected global::System.Web.UI.WebControls.TextBox txtTPI;
    protected global::System.Web.UI.WebControls.TextBox txtInEx;
    protected global::System.Web.UI.WebControls.Label lblOverallMmInch;
    protected global::System.Web.UI.WebControls.Label lblCuttingMmInch;
    protected global::System.Web.UI.WebControls.Label lblSnakeMmInch;
    protected global::System.Web.UI.WebControls.Label lblLOCmmORinch;
    protected global::System.Web.UI.WebControls.Label lblDiam;
    protected global::System.Web.UI.WebControls.Label lblLOT;
    protected global::System.Web.UI.WebControls.Label lblTpi;
    protected global::System.Web.UI.WebControls.Image imgToolPic;
    protected global::System.Web.UI.WebControls.ImageButton btnDrawing;
    protected global::System.Web.UI.WebControls.DropDownList cmbMaterialG;
    protected global::System.Web.UI.WebControls.DropDownList cmbMT;
    protected global::System.Web.UI.WebControls.TextBox txtMT;
    protected global::System.Web.UI.WebControls.DropDownList cmbMachinability;
    protected global::System.Web.UI.WebControls.RadioButtonList rdbMmInch;
    protected global::System.Web.UI.WebControls.RadioButton rbtMm;
    protected global::System.Web.UI.WebControls.RadioButton rbtInch;
    protected global::System.Web.UI.WebControls.Label lblCuttingDataHead;
    protected global::System.Web.UI.HtmlControls.HtmlTable tblCalcData;
    protected global::System.Web.UI.WebControls.TextBox txtCD_Vc;
    protected global::System.Web.UI.WebControls.TextBox txtCD_Fz;
    protected global::System.Web.UI.WebControls.TextBox txtCD_N;
    protected global::System.Web.UI.WebControls.TextBox txtCD_Vf;
    protected global::System.Web.UI.WebControls.Label lblmMin;
    protected global::System.Web.UI.WebControls.Label lblftMin;
    protected global::System.Web.UI.WebControls.Label lblmmTooth;
    protected global::System.Web.UI.WebControls.Label lblinchTooth;
    protected global::System.Web.UI.WebControls.Label lblmmMin;
    protected global::System.Web.UI.WebControls.Label lblinchMin;
    protected global::System.Web.UI.WebControls.ImageButton btnNext;
}
