public partial class AboutSpiralMill {
    protected global::System.Web.UI.WebControls.ImageButton btnAnimation;
}
