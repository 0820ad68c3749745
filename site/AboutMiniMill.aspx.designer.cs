public partial class AboutMiniMill {
    protected global::System.Web.UI.WebControls.ImageButton btnAnimation;
}
