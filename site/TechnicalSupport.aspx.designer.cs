public partial class TechnicalSupport {
    protected global::System.Web.UI.WebControls.Label lblTech;
}
