public partial class CNCMaster {
    protected global::System.Web.UI.WebControls.PlaceHolder phHistory;
    protected global::System.Web.UI.WebControls.Button btnHelp;
    protected global::System.Web.UI.WebControls.Panel pnlMainContent;
    protected global::System.Web.UI.WebControls.Panel pnlFooter;
    protected global::System.Web.UI.WebControls.PlaceHolder phDummyFields;
}
