public partial class NewCatalog {
    protected global::System.Web.UI.WebControls.DropDownList cmbToolFamilies;
    protected global::ASP.customlistbox_ascx clbToolFamilies;
    protected global::System.Web.UI.WebControls.Label lblMMT;
    protected global::System.Web.UI.WebControls.Image imgToolPic;
    protected global::System.Web.UI.WebControls.GridView dgToolsMm;
    protected global::System.Web.UI.WebControls.GridView dgToolsInch;
    protected global::System.Web.UI.WebControls.ImageButton btnToolDetails;
    protected global::System.Web.UI.WebControls.ImageButton btnPostProcessor;
    protected global::System.Web.UI.WebControls.ImageButton btnAnimation;
}
