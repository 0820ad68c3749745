/*
 * Builds the about page's controls at run time, on top of the AboutLornedor code-behind. The
 * constructor fills three static fields once per process: the string resource, and the file
 * dependencies, which list the page, the master page and their code files. FrameworkInitialize
 * then uses those statics to build the control tree. The tree attaches the CNCMaster master page
 * and registers a template for its "MainContent" placeholder. That template builds a scrolling
 * panel that holds the about label, followed by an image button wired to btnThreadInfo_Click.
 */
#pragma warning disable 1591

namespace ASP
{
    
    
    /// <summary>
    /// Generated handler class for the AboutTalrodex page. It derives from AboutLornedor, so the
    /// code-behind's logic and event handlers such as btnThreadInfo_Click run on this type.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()]
    public class aboutiscar_aspx : global::AboutLornedor, global::System.Web.IHttpHandler {

        /// <summary>
        /// aboutiscar_aspx Constructor
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        public aboutiscar_aspx() {
            global::System.Collections.Generic.List<string> dependencies;
            string[] dependenciesArray;
            this.AppRelativeVirtualPath = "~/AboutTalrodex.aspx";
            // The static flag lets only the first instance read the resource and build the
            // dependency list; later instances reuse the stored values.
            if ((global::ASP.aboutiscar_aspx.__initialized == false)) {
                global::ASP.aboutiscar_aspx.__stringResource = this.ReadStringResource();
                dependencies = new global::System.Collections.Generic.List<string>();
                dependencies.Add("~/AboutTalrodex.aspx");
                dependencies.Add("~/CNCMaster.master");
                dependencies.Add("~/CNCMaster.master.cs");
                dependencies.Add("~/AboutTalrodex.aspx.cs");
                // The array size must equal the number of paths added above, or CopyTo throws
                // because the destination is too small.
                dependenciesArray = new string[4];
                dependencies.CopyTo(dependenciesArray);
                global::ASP.aboutiscar_aspx.__fileDependencies = this.GetWrappedFileDependencies(dependenciesArray);
                global::ASP.aboutiscar_aspx.__initialized = true;
            }
            // This runs in the constructor, so the script timeout (in seconds) is set for every
            // request this page handles.
            this.Server.ScriptTimeout = 30000000;
        }
        
        /// <summary>
        /// __BuildControllblAbout Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Label __BuildControllblAbout() {
            System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Label();
            // The field is assigned before the label is configured, so the code-behind can reach
            // lblAbout through it.
            this.lblAbout = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblAbout";
            // Entries in Attributes are rendered as plain HTML attributes, so the markup carries
            // settings_key="AboutLornedor".
            @__ctrl.Attributes["settings_key"] = "AboutLornedor";
            return @__ctrl;
        }

        /// <summary>
        /// __BuildControlpan1 Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Panel __BuildControlpan1() {
            System.Web.UI.WebControls.Panel @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Panel();
            this.pan1 = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "pan1";
            // The label sits inside a fixed 495 by 380 pixel box, so longer about text scrolls
            // vertically instead of growing the page.
            @__ctrl.ScrollBars = System.Web.UI.WebControls.ScrollBars.Vertical;
            @__ctrl.Width = System.Web.UI.WebControls.Unit.Pixel(495);
            @__ctrl.Height = System.Web.UI.WebControls.Unit.Pixel(380);
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            // The label is added between two literal whitespace controls, which keeps the markup
            // layout around it.
            System.Web.UI.WebControls.Label __ctrl1 = this.__BuildControllblAbout();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n"));
            return @__ctrl;
        }

        /// <summary>
        /// __BuildControlbtnThreadInfo Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.ImageButton __BuildControlbtnThreadInfo() {
            System.Web.UI.WebControls.ImageButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.ImageButton();
            this.btnThreadInfo = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnThreadInfo";
            @__ctrl.ImageUrl = "Graphics_Data/btns/eng/moreInfo_R.gif";
            @__ctrl.AlternateText = "More Info";
            // This wiring is the only link from the button to btnThreadInfo_Click in the base
            // class; without it a click posts back and does nothing.
            @__ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.btnThreadInfo_Click);
            return @__ctrl;
        }

        /// <summary>
        /// __BuildControlContent1 Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControlContent1(System.Web.UI.Control __ctrl) {
            // Runs when the master's MainContent placeholder instantiates the template. Children
            // are added in order, so the page renders the panel's div first and the button's div
            // second.
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n<div style=\"position:absolute; left:0.5%; top:0%; font-size:small;\">\r\n"));
            System.Web.UI.WebControls.Panel __ctrl1 = this.__BuildControlpan1();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</div>\r\n\r\n<div style=\"position:absolute; left:27%; top:92%;\">\r\n\t"));
            System.Web.UI.WebControls.ImageButton __ctrl2 = this.__BuildControlbtnThreadInfo();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</div>\r\n\r\n"));
        }

        /// <summary>
        /// __BuildControlTree Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControlTree(ASP.aboutiscar_aspx __ctrl) {
            __ctrl.MasterPageFile = "~/CNCMaster.master";
            // Event validation is turned off for this page.
            __ctrl.EnableEventValidation = false;
            this.InitializeCulture();
            // The content is built lazily through this delegate, not here, so lblAbout, pan1 and
            // btnThreadInfo stay null until the template is instantiated.
            this.AddContentTemplate("MainContent", new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControlContent1)));
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n"));
        }

        /// <summary>
        /// FrameworkInitialize Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // Relies on the constructor having already filled __stringResource; offset 0 points at
            // the start of that resource.
            this.SetStringResourcePointer(global::ASP.aboutiscar_aspx.__stringResource, 0);
            this.__BuildControlTree(this);
            // Registers the four files recorded in the constructor as dependencies of this page.
            this.AddWrappedFileDependencies(global::ASP.aboutiscar_aspx.__fileDependencies);
            // Turns on request validation, so form, query string and cookie values are checked
            // when they are first read.
            this.Request.ValidateInput();
        }
        
        /// <summary>
        /// GetTypeHashCode Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        public override int GetTypeHashCode() {
            return -520618554;
        }
        
        /// <summary>
        /// ProcessRequest Method
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode()]
        public override void ProcessRequest(global::System.Web.HttpContext context) {
            // Adds nothing of its own; request handling is left to the base page.
            base.ProcessRequest(context);
        }
        
        /// <summary>
        /// __initialized Field
        /// </summary>
        private static bool __initialized;
        
        /// <summary>
        /// __stringResource Field
        /// </summary>
        private static object __stringResource;
        
        /// <summary>
        /// __fileDependencies Field
        /// </summary>
        private static object __fileDependencies;
    }
}

#pragma warning restore 1591
