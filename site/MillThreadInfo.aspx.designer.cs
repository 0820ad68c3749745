public partial class MillThreadInfo {
    protected global::System.Web.UI.WebControls.ImageButton btnToolHolders;
    protected global::System.Web.UI.WebControls.ImageButton btnSpiralMillThread;
    protected global::System.Web.UI.WebControls.ImageButton btnSolidCarbide;
    protected global::System.Web.UI.WebControls.ImageButton btnMiniThread;
}
