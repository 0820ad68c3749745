public partial class AboutSolidCarbride {
    protected global::System.Web.UI.WebControls.ImageButton btnAnimation;
}
