/*
 * Builds the SysRequirement page at runtime: a content template for the master page's MainContent
 * placeholder, holding labelled drop-downs for control type, measurement unit, hand and cutting
 * direction, two text-entry table rows, a picture, a chamfer panel and a Next button. The
 * constructor fills three static fields once per app domain, and on each request
 * FrameworkInitialize points the page at the shared string resource, builds the tree and registers
 * the file dependencies. __BuildControlContent1 adds fifteen controls to the container with no
 * literal text between them. __RenderContent1 writes the static markup from resource slices and
 * inline strings and renders those controls by position, so the two methods must keep the same
 * order and count. The class implements IRequiresSessionState, so its requests get read-write
 * session access.
 */
namespace ASP {
    using System.Web.Profile;
    using System.Web.Security;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    
    
    /// <summary>
    /// sysrequirement_aspx
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()]
    public class sysrequirement_aspx : global::SysRequirement, System.Web.SessionState.IRequiresSessionState, System.Web.IHttpHandler {
        
        /// <summary>
        /// Set true at the end of the first constructor run, so the string resource and the
        /// dependency list are read only once per app domain and are shared by every later
        /// instance.
        /// </summary>
        private static bool __initialized;
        
        /// <summary>
        /// Shared handle to the page's string resource. The constructor reads it once,
        /// SetStringResourcePointer hands it to each instance, and __RenderContent1 writes slices
        /// of it by offset and length.
        /// </summary>
        private static object __stringResource;
        
        /// <summary>
        /// Wrapped form of the four paths listed in the constructor. FrameworkInitialize adds it to
        /// each instance's dependencies.
        /// </summary>
        private static object __fileDependencies;
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public sysrequirement_aspx() {
            // Assigned on every instance, outside the static check, so each page object carries
            // its own virtual path.
            this.AppRelativeVirtualPath = "~/SysRequirement.aspx";
            // Only a construction that finds the flag still false enters this block; later
            // instances reuse the statics it filled.
            if ((global::ASP.sysrequirement_aspx.__initialized == false)) {
                global::ASP.sysrequirement_aspx.__stringResource = this.ReadStringResource();
                // Edits to the page markup, its code-behind, the master page or the master's
                // code-behind make ASP.NET treat this compiled page as out of date.
                global::ASP.sysrequirement_aspx.__fileDependencies = this.GetWrappedFileDependencies(new string[] {
                        "~/SysRequirement.aspx",
                        "~/CNCMaster.master",
                        "~/CNCMaster.master.cs",
                        "~/SysRequirement.aspx.cs"});
                // Assigned after both other statics, so by the time this flag reads true the block
                // has already stored both of them.
                global::ASP.sysrequirement_aspx.__initialized = true;
            }
            // ScriptTimeout is in seconds, and 30000000 seconds is about 347 days, so in practice
            // this page's requests have no time limit.
            this.Server.ScriptTimeout = 30000000;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblSysRecHeader() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblSysRecHeader = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblSysRecHeader";
            // SetAttribute through IAttributeAccessor adds an attribute the Label has no property
            // for; it is written out on the label's span as settings_key with the value
            // SystemReq_LblHeader. The Text below is what renders unless other code changes it.
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LblHeader");
            @__ctrl.Text = "System Requirements";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblCNCType() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblCNCType = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblCNCType";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LblCncControl");
            @__ctrl.Text = "Cnc Control Type";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList __BuildControlcmbCncControl() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            // This method adds no items to this list, so it renders empty unless items are put in
            // at runtime.
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.cmbCncControl = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cmbCncControl";
            // AutoPostBack makes the browser submit the form as soon as the selection changes, and
            // on that postback the server raises cmbCncControl_SelectedIndexChanged.
            @__ctrl.AutoPostBack = true;
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(150D, global::System.Web.UI.WebControls.UnitType.Pixel);
            // The handler is wired while the tree is built, so it is in place before posted data
            // is compared with the old selection and change events are raised.
            @__ctrl.SelectedIndexChanged += new global::System.EventHandler(this.cmbCncControl_SelectedIndexChanged);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblMeasureUnit() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblMeasureUnit = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblMeasureUnit";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LblMeasurmentUnit");
            @__ctrl.Text = "Measurement Unit";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control3() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            // Value is what the browser posts and what SelectedValue returns, while Text is only
            // the visible caption. Choosing Metric therefore gives code the string mm.
            @__ctrl.Value = "mm";
            @__ctrl.Text = "Metric";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control4() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "inch";
            @__ctrl.Text = "Inch";
            return @__ctrl;
        }
        
        /// <summary>
        /// Items are added in markup order, so mm is index 0 and inch index 1. A drop-down with no
        /// explicit selection renders its first item as selected, so Metric shows by default.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control2(global::System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            System.Web.UI.WebControls.ListItem __ctrl1;
            __ctrl1 = this.__BuildControl__control3();
            @__ctrl.Add(__ctrl1);
            System.Web.UI.WebControls.ListItem __ctrl2;
            __ctrl2 = this.__BuildControl__control4();
            @__ctrl.Add(__ctrl2);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList __BuildControlcmbMeasurmentUnit() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.cmbMeasurmentUnit = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cmbMeasurmentUnit";
            // Like the other lists, this one submits the form as soon as the user picks another
            // unit.
            @__ctrl.AutoPostBack = true;
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(150D, global::System.Web.UI.WebControls.UnitType.Pixel);
            // The items are added while the control is built, before view state tracking starts,
            // so they are recreated on every request and not restored from view state.
            this.__BuildControl__control2(@__ctrl.Items);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblLorRhand() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblLorRhand = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblLorRhand";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LblRLhand");
            // The C# escape yields a single backslash, so the caption renders as R \ L Hand.
            @__ctrl.Text = "R \\ L Hand";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control6() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "right";
            @__ctrl.Text = "Right Hand";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control7() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "left";
            @__ctrl.Text = "Left Hand";
            return @__ctrl;
        }
        
        /// <summary>
        /// Order sets the index: right is 0 and left is 1, so Right Hand is listed first and is
        /// selected when nothing else is chosen.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control5(global::System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            System.Web.UI.WebControls.ListItem __ctrl1;
            __ctrl1 = this.__BuildControl__control6();
            @__ctrl.Add(__ctrl1);
            System.Web.UI.WebControls.ListItem __ctrl2;
            __ctrl2 = this.__BuildControl__control7();
            @__ctrl.Add(__ctrl2);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList __BuildControlcmbRLhand() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.cmbRLhand = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cmbRLhand";
            @__ctrl.AutoPostBack = true;
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(150D, global::System.Web.UI.WebControls.UnitType.Pixel);
            this.__BuildControl__control5(@__ctrl.Items);
            // The handler is attached after the items are added, so filling the list here raises
            // no event. It fires on a postback only when the posted value differs from the
            // previous selection.
            @__ctrl.SelectedIndexChanged += new global::System.EventHandler(this.cmbRLhand_SelectedIndexChanged);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblCuttingDir() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblCuttingDir = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblCuttingDir";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LblCuttDir");
            @__ctrl.Text = "Cutting Direction";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control9() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "climb";
            @__ctrl.Text = "Climb";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem __BuildControl__control10() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "conventional";
            @__ctrl.Text = "Conventional";
            return @__ctrl;
        }
        
        /// <summary>
        /// climb is index 0 and conventional index 1. Code reading SelectedValue sees these
        /// lowercase values, not the Climb and Conventional captions.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control8(global::System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            System.Web.UI.WebControls.ListItem __ctrl1;
            __ctrl1 = this.__BuildControl__control9();
            @__ctrl.Add(__ctrl1);
            System.Web.UI.WebControls.ListItem __ctrl2;
            __ctrl2 = this.__BuildControl__control10();
            @__ctrl.Add(__ctrl2);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList __BuildControlcmbCuttDir() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.cmbCuttDir = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cmbCuttDir";
            @__ctrl.AutoPostBack = true;
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(150D, global::System.Web.UI.WebControls.UnitType.Pixel);
            this.__BuildControl__control8(@__ctrl.Items);
            // After the automatic postback from a selection change,
            // cmbCuttDir_SelectedIndexChanged runs on the server.
            @__ctrl.SelectedIndexChanged += new global::System.EventHandler(this.cmbCuttDir_SelectedIndexChanged);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblProgramNo() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblProgramNo = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblProgramNo";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LbOptNumber");
            @__ctrl.Text = "Program Number";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.TextBox __BuildControltxtOptCNCProgNumber() {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            // This box is 145 px wide, 5 px narrower than the 150 px program-header box and the
            // 150 px drop-downs.
            this.txtOptCNCProgNumber = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "txtOptCNCProgNumber";
            // The colours are control properties, so they render as an inline style on the input
            // element.
            @__ctrl.BackColor = System.Drawing.Color.White;
            @__ctrl.ForeColor = System.Drawing.Color.Black;
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(145D, global::System.Web.UI.WebControls.UnitType.Pixel);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control12() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            // A server-side td aligned to the top, holding the program-number label above its
            // textbox with a literal br between them.
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.VAlign = "top";
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t\t"));
            System.Web.UI.WebControls.Label __ctrl1;
            __ctrl1 = this.__BuildControllblProgramNo();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n\t\t"));
            System.Web.UI.WebControls.TextBox __ctrl2;
            __ctrl2 = this.__BuildControltxtOptCNCProgNumber();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control11(global::System.Web.UI.HtmlControls.HtmlTableCellCollection @__ctrl) {
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl1;
            __ctrl1 = this.__BuildControl__control12();
            @__ctrl.Add(__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableRow __BuildControltrProgramNumber() {
            global::System.Web.UI.HtmlControls.HtmlTableRow @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableRow();
            // The row has an ID and a field, so server code can reach the whole program-number row
            // as one control.
            this.trProgramNumber = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "trProgramNumber";
            this.__BuildControl__control11(@__ctrl.Cells);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblProgramHeader() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblProgramHeader = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblProgramHeader";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("settings_key", "SystemReq_LbOptHeader");
            @__ctrl.Text = "Program Header";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.TextBox __BuildControltxtOptCncProgHeader() {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            this.txtOptCncProgHeader = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "txtOptCncProgHeader";
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(150D, global::System.Web.UI.WebControls.UnitType.Pixel);
            @__ctrl.BackColor = System.Drawing.Color.White;
            @__ctrl.ForeColor = System.Drawing.Color.Black;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control14() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            // Same layout as the program-number cell: the header label, a br, then the header
            // textbox, all aligned to the top.
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.VAlign = "top";
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t\t"));
            System.Web.UI.WebControls.Label __ctrl1;
            __ctrl1 = this.__BuildControllblProgramHeader();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n\t\t"));
            System.Web.UI.WebControls.TextBox __ctrl2;
            __ctrl2 = this.__BuildControltxtOptCncProgHeader();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control13(global::System.Web.UI.HtmlControls.HtmlTableCellCollection @__ctrl) {
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl1;
            __ctrl1 = this.__BuildControl__control14();
            @__ctrl.Add(__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableRow __BuildControltrProgramHeader() {
            global::System.Web.UI.HtmlControls.HtmlTableRow @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableRow();
            // Kept in its own field with an ID, like the program-number row, so the header row can
            // be handled as one control.
            this.trProgramHeader = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "trProgramHeader";
            this.__BuildControl__control13(@__ctrl.Cells);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Image __BuildControlimgThreadPic() {
            global::System.Web.UI.WebControls.Image @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Image();
            this.imgThreadPic = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "imgThreadPic";
            // BorderStyle None draws the picture unframed. This method sets no ImageUrl, so the
            // image has no source until one is assigned.
            @__ctrl.BorderStyle = global::System.Web.UI.WebControls.BorderStyle.None;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControlcutWayID() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.cutWayID = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cutWayID";
            // Starts empty and shows nothing until Text is assigned; when filled, it renders in 14
            // point italic inside Div1.
            @__ctrl.Text = "";
            @__ctrl.Font.Size = new global::System.Web.UI.WebControls.FontUnit(new System.Web.UI.WebControls.Unit(14D, global::System.Web.UI.WebControls.UnitType.Point));
            @__ctrl.Font.Italic = true;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlDiv1() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.Div1 = @__ctrl;
            @__ctrl.TemplateControl = this;
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            // Placed by percentages of its positioned ancestor, inside a fixed box 89 px high and
            // 83 px wide.
            __tmp1.SetAttribute("style", "position:absolute; top:47%; left:85%; height: 89px; width: 83px;");
            @__ctrl.ID = "Div1";
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n \r\n    "));
            System.Web.UI.WebControls.Label __ctrl1;
            __ctrl1 = this.__BuildControlcutWayID();
            __parser.AddParsedSubObject(__ctrl1);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox __BuildControlCheckBoxCham() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            this.CheckBoxCham = @__ctrl;
            @__ctrl.ID = "CheckBoxCham";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("type", "checkbox");
            global::System.Web.UI.IAttributeAccessor __tmp2 = (@__ctrl);
            // onchange calls checkChm with the checkbox element whenever its checked state changes
            // in the browser. Nothing here ties a server postback to this checkbox.
            __tmp2.SetAttribute("onchange", "checkChm(this);");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblChamf() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblChamf = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblChamf";
            @__ctrl.Text = "";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Button __BuildControlbtnInfoCham() {
            global::System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Button();
            this.btnInfoCham = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnInfoCham";
            @__ctrl.Text = "?";
            @__ctrl.Width = new global::System.Web.UI.WebControls.Unit(23D, global::System.Web.UI.WebControls.UnitType.Pixel);
            // HelpClick runs first. With UseSubmitBehavior false the button renders as a plain
            // input button, and ASP.NET appends its own postback script after that call instead of
            // using a form submit.
            @__ctrl.OnClientClick = "HelpClick(this);";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            // The custom sk attribute is rendered on the input with the value ChamferHelp, so
            // client code given the clicked element can read it.
            __tmp1.SetAttribute("sk", "ChamferHelp");
            global::System.Web.UI.IAttributeAccessor __tmp2 = (@__ctrl);
            __tmp2.SetAttribute("style", "margin-left: 8px");
            @__ctrl.UseSubmitBehavior = false;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControlLabel1() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.Label1 = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "Label1";
            // The caption is fixed here as (MM); this method does not tie it to the measurement
            // drop-down.
            @__ctrl.Text = "(MM)";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Label __BuildControllblCham() {
            global::System.Web.UI.WebControls.Label @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Label();
            this.lblCham = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "lblCham";
            // A caption showing the limit text MAX 0.04, placed inside the lblChf div below.
            @__ctrl.Text = "MAX 0.04";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputText __BuildControltxtChamf() {
            global::System.Web.UI.HtmlControls.HtmlInputText @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputText();
            this.txtChamf = @__ctrl;
            @__ctrl.ID = "txtChamf";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            __tmp1.SetAttribute("type", "text");
            global::System.Web.UI.IAttributeAccessor __tmp2 = (@__ctrl);
            __tmp2.SetAttribute("style", "width: 61px");
            global::System.Web.UI.IAttributeAccessor __tmp3 = (@__ctrl);
            // onkeyup calls validateCham with the input on every key release in the browser.
            __tmp3.SetAttribute("onkeyup", "validateCham(this);");
            // Renders with the disabled attribute. Browsers neither let the user type into a
            // disabled field nor post its value while it stays disabled.
            @__ctrl.Disabled = true;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlchmferID() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.chmferID = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "chmferID";
            global::System.Web.UI.IAttributeAccessor __tmp1 = (@__ctrl);
            // A fixed box 125 px wide and 106 px high, placed by percentages, with a white 1 px
            // border around the chamfer controls.
            __tmp1.SetAttribute("style", "position:absolute; top:65%; left:81%; height:106px; width:125px " +
                    "; " +
                    " border: solid 1px white;");
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.HtmlControls.HtmlInputCheckBox __ctrl1;
            __ctrl1 = this.__BuildControlCheckBoxCham();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.WebControls.Label __ctrl2;
            __ctrl2 = this.__BuildControllblChamf();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n            "));
            System.Web.UI.WebControls.Button __ctrl3;
            __ctrl3 = this.__BuildControlbtnInfoCham();
            __parser.AddParsedSubObject(__ctrl3);
            // Div2 and lblChf are plain HTML in literal text, not server controls. Each is
            // absolutely placed inside chmferID, at 35 px and 55 px from its top.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <br /><br />\r\n             <div id=\"Div2\" \r\n                " +
                        "style=\"position:absolute; top: 35px; left: 8px; height: 15px; width:110px\">\r\n " +
                        "               "));
            System.Web.UI.WebControls.Label __ctrl4;
            __ctrl4 = this.__BuildControlLabel1();
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                </div>\r\n            <div id=\"lblChf\" \r\n                sty" +
                        "le=\"position:absolute; top: 55px; left: 8px; height: 15px; width:110px\">\r\n      " +
                        "      "));
            System.Web.UI.WebControls.Label __ctrl5;
            __ctrl5 = this.__BuildControllblCham();
            __parser.AddParsedSubObject(__ctrl5);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("&nbsp;\r\n            </div>\r\n            <br /><br />&nbsp;\r\n            "));
            System.Web.UI.HtmlControls.HtmlInputText __ctrl6;
            __ctrl6 = this.__BuildControltxtChamf();
            __parser.AddParsedSubObject(__ctrl6);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("&nbsp;\r\n        \r\n    "));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ImageButton __BuildControlbtnNext() {
            global::System.Web.UI.WebControls.ImageButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ImageButton();
            this.btnNext = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnNext";
            // The image path is relative, so the browser resolves it against the page's URL.
            @__ctrl.ImageUrl = "Graphics_Data/btns/eng/next_R.gif";
            @__ctrl.AlternateText = "Next";
            // btnNext_Click runs on the postback that a click on the image triggers; an
            // ImageButton also posts the coordinates of the click.
            @__ctrl.Click += new global::System.Web.UI.ImageClickEventHandler(this.btnNext_Click);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlContent1(System.Web.UI.Control @__ctrl) {
            // Controls go straight into the container with no literal text between them, so their
            // indexes 0 to 14 follow this call order exactly. __RenderContent1 renders them by
            // those indexes.
            System.Web.UI.WebControls.Label __ctrl1;
            __ctrl1 = this.__BuildControllblSysRecHeader();
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            __parser.AddParsedSubObject(__ctrl1);
            System.Web.UI.WebControls.Label __ctrl2;
            __ctrl2 = this.__BuildControllblCNCType();
            __parser.AddParsedSubObject(__ctrl2);
            System.Web.UI.WebControls.DropDownList __ctrl3;
            __ctrl3 = this.__BuildControlcmbCncControl();
            __parser.AddParsedSubObject(__ctrl3);
            System.Web.UI.WebControls.Label __ctrl4;
            __ctrl4 = this.__BuildControllblMeasureUnit();
            __parser.AddParsedSubObject(__ctrl4);
            System.Web.UI.WebControls.DropDownList __ctrl5;
            __ctrl5 = this.__BuildControlcmbMeasurmentUnit();
            __parser.AddParsedSubObject(__ctrl5);
            System.Web.UI.WebControls.Label __ctrl6;
            __ctrl6 = this.__BuildControllblLorRhand();
            __parser.AddParsedSubObject(__ctrl6);
            System.Web.UI.WebControls.DropDownList __ctrl7;
            __ctrl7 = this.__BuildControlcmbRLhand();
            __parser.AddParsedSubObject(__ctrl7);
            System.Web.UI.WebControls.Label __ctrl8;
            __ctrl8 = this.__BuildControllblCuttingDir();
            __parser.AddParsedSubObject(__ctrl8);
            System.Web.UI.WebControls.DropDownList __ctrl9;
            __ctrl9 = this.__BuildControlcmbCuttDir();
            __parser.AddParsedSubObject(__ctrl9);
            // The two table rows become indexes 9 and 10, which the render method writes inside
            // the same table as the drop-down rows.
            System.Web.UI.HtmlControls.HtmlTableRow __ctrl10;
            __ctrl10 = this.__BuildControltrProgramNumber();
            __parser.AddParsedSubObject(__ctrl10);
            System.Web.UI.HtmlControls.HtmlTableRow __ctrl11;
            __ctrl11 = this.__BuildControltrProgramHeader();
            __parser.AddParsedSubObject(__ctrl11);
            System.Web.UI.WebControls.Image __ctrl12;
            __ctrl12 = this.__BuildControlimgThreadPic();
            __parser.AddParsedSubObject(__ctrl12);
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl13;
            __ctrl13 = this.__BuildControlDiv1();
            __parser.AddParsedSubObject(__ctrl13);
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl14;
            __ctrl14 = this.__BuildControlchmferID();
            __parser.AddParsedSubObject(__ctrl14);
            System.Web.UI.WebControls.ImageButton __ctrl15;
            __ctrl15 = this.__BuildControlbtnNext();
            __parser.AddParsedSubObject(__ctrl15);
            // With a render delegate set, the container renders through __RenderContent1 rather
            // than writing its child controls one after another. The static markup therefore lives
            // in that method and not in LiteralControls.
            @__ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.__RenderContent1));
        }
        
        /// <summary>
        /// Interleaves static text with the container's children by position. Indexes 1-2, 3-4, 5-6
        /// and 7-8 are label and drop-down pairs that share a td each, split by a br. If a control
        /// is inserted or moved in __BuildControlContent1, an index points at the wrong control; if
        /// fewer than fifteen exist, the indexer throws ArgumentOutOfRangeException.
        /// </summary>
        private void __RenderContent1(System.Web.UI.HtmlTextWriter @__w, System.Web.UI.Control parameterContainer) {
            // Writes a slice of the shared string resource, given by start offset and length. It
            // depends on SetStringResourcePointer having run in FrameworkInitialize.
            this.WriteUTF8ResourceString(@__w, 3492, 2291, true);
            // The textbox's UniqueID is written between two resource slices, so the static text
            // carries the runtime name of txtChamf, including any naming-container prefix.
            @__w.Write(this.txtChamf.UniqueID);
            this.WriteUTF8ResourceString(@__w, 5783, 635, true);
            // Index 0 is lblSysRecHeader, written just before the table that holds the four
            // selection rows.
            parameterContainer.Controls[0].RenderControl(@__w);
            @__w.Write("</span><br />\r\n<table border=\"0\" cellspacing=\"5\" cellpadding=\"5\">\r\n<tr>\r\n\t<td valign" +
                    "=\"top\">\r\n\t\t");
            parameterContainer.Controls[1].RenderControl(@__w);
            @__w.Write("<br />\r\n\t\t");
            parameterContainer.Controls[2].RenderControl(@__w);
            @__w.Write("\r\n\t</td>\r\n</tr>\r\n<tr>\r\n\t<td valign=\"top\">\r\n\t\t");
            parameterContainer.Controls[3].RenderControl(@__w);
            @__w.Write("<br />\r\n\t\t");
            parameterContainer.Controls[4].RenderControl(@__w);
            @__w.Write("\r\n\t</td>\r\n</tr>\r\n<tr>\r\n\t<td valign=\"top\">\r\n\t\t");
            parameterContainer.Controls[5].RenderControl(@__w);
            @__w.Write("<br />\r\n\t\t");
            parameterContainer.Controls[6].RenderControl(@__w);
            @__w.Write("\r\n\t</td>\r\n</tr>\r\n<tr>\r\n\t<td valign=\"top\">\r\n\t\t");
            parameterContainer.Controls[7].RenderControl(@__w);
            @__w.Write("<br />\r\n\t\t");
            parameterContainer.Controls[8].RenderControl(@__w);
            @__w.Write("\r\n\t</td>\r\n</tr>\r\n");
            // Indexes 9 and 10 render whole tr elements, so they are written between rows with no
            // td wrapper.
            parameterContainer.Controls[9].RenderControl(@__w);
            @__w.Write("\r\n");
            parameterContainer.Controls[10].RenderControl(@__w);
            @__w.Write("\r\n</table>\r\n\r\n<div style=\"position:absolute; top:15%; left:30%\">\t\r\n\t");
            // Index 11 is imgThreadPic, wrapped in a div placed 15% from the top and 30% from the
            // left.
            parameterContainer.Controls[11].RenderControl(@__w);
            @__w.Write("\r\n</div>\t\r\n\r\n");
            // Indexes 12 and 13 are Div1 and chmferID, which carry their own absolute positioning
            // in their style attributes.
            parameterContainer.Controls[12].RenderControl(@__w);
            @__w.Write("\r\n    ");
            parameterContainer.Controls[13].RenderControl(@__w);
            @__w.Write("\r\n<div style=\"position:absolute; top:92%; left:0.5%\">\r\n\t");
            // Index 14 is btnNext, placed near the bottom left at 92% from the top and 0.5% from
            // the left.
            parameterContainer.Controls[14].RenderControl(@__w);
            @__w.Write("\r\n</div>\r\n");
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.sysrequirement_aspx @__ctrl) {
            // The master page supplies the surrounding layout; this page only fills its
            // MainContent placeholder.
            @__ctrl.MasterPageFile = "~/CNCMaster.master";
            // With event validation off, postback and callback arguments are not checked against
            // the values rendered for this page.
            @__ctrl.EnableEventValidation = false;
            // Culture is set before the content template is registered, so controls built from the
            // template see the request culture.
            this.InitializeCulture();
            // Registers __BuildControlContent1 as the MainContent template. Fields such as
            // cmbCncControl are assigned only when the master page instantiates that template, not
            // at this call.
            this.AddContentTemplate("MainContent", new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControlContent1)));
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // Whitespace outside the Content block. A page with a master page may hold only
            // whitespace as top-level literal text.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n"));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // The resource pointer is set before the tree is built and before any rendering,
            // because __RenderContent1 writes its static markup from this resource by offset.
            this.SetStringResourcePointer(global::ASP.sysrequirement_aspx.__stringResource, 0);
            this.__BuildControlTree(this);
            // Registers the shared dependency list on this instance, so the four files named in
            // the constructor are watched.
            this.AddWrappedFileDependencies(global::ASP.sysrequirement_aspx.__fileDependencies);
            // Turns on request validation, so form, query string and cookie values read after this
            // point are checked for markup-like input, and a match throws.
            this.Request.ValidateInput();
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            // Fixed value that ASP.NET uses with view state to tie posted state to this page type.
            return 2136205963;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(global::System.Web.HttpContext context) {
            // Hands the request to the base page pipeline and adds nothing of its own.
            base.ProcessRequest(context);
        }
    }
}
