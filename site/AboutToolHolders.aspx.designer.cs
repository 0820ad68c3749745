public partial class AboutToolHolders {
    protected global::System.Web.UI.WebControls.ImageButton btnAnimationHolder;
    protected global::System.Web.UI.WebControls.ImageButton btnAnimation;
}
