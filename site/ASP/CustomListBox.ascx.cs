/*
 * Builds the fixed control tree of a dropdown-style list box: a hidden Literal that carries client
 * script, and a main container div holding a clickable header (caption and arrow divs) and a
 * contents panel that starts hidden. FrameworkInitialize calls __BuildControlTree, which asks one
 * builder method per element for its control. Each builder creates the control, stores it in the
 * matching inherited field, sets its ID and inline style, and appends its children in markup order
 * with whitespace LiteralControls between them. At run time the script opens and closes the
 * contents panel when the header is clicked, and closes every registered box on a page click. On
 * an item click it copies the item's value and text into the page.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

namespace ASP
{
    [global::System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()]
    public class customlistbox_ascx : CustomListBox
    {
        /// <summary>
        /// Static, so it is shared by every instance; the constructor sets it on the first
        /// construction, and nothing shown reads it afterwards.
        /// </summary>
        private static bool @__initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public customlistbox_ascx()
        {
            // Ties each instance to the markup file's application-relative path.
            this.AppRelativeVirtualPath = "~/CustomListBox.ascx";
            if ((global::ASP.customlistbox_ascx.@__initialized == false))
            {
                global::ASP.customlistbox_ascx.@__initialized = true;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Literal @__BuildControllitJavaScript()
        {
            global::System.Web.UI.WebControls.Literal @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Literal();
            // Assigning the inherited field lets CustomListBox code reach the Literal once the
            // tree is built.
            this.litJavaScript = @__ctrl;
            @__ctrl.ID = "litJavaScript";
            // An invisible control is not rendered, so the script reaches the page only if other
            // code sets Visible to true.
            @__ctrl.Visible = false;
            // ToggleCustomListBox finds the panel named by the header's contents_panel attribute
            // and flips its display between "" and "none", or applies a forced value; on closing
            // it calls the function named in dropdownclose_handler. HideAllCustomListBoxes forces
            // each header ID in _customListBoxCollection closed and is passed to AddClickListener.
            // An item click writes the item's value attribute into the element named by
            // _clbHiddenElementId. It copies the item's HTML into the header child whose id equals
            // or ends with pnlHeaderCaption, so a prefixed id such as x_pnlHeaderCaption still
            // matches. It then toggles the panel and calls change_handler with the value.
            // Mouse-over calls mouseover_handler the same way.
            @__ctrl.Text = "\r\n<script type=\"text/javascript\">\r\nvar _customListBoxCollection = new Array();\r\n\r\nfunction To" +
                "ggleCustomListBox(sender, strForceDisplay)\r\n{\r\n\tvar strContentPanelId = sender.getA" +
                "ttribute(\"contents_panel\");\r\n\tvar objPanel = document.getElementById(strContent" +
                "PanelId);\r\n\tif (objPanel)\r\n\t{\r\n\t\tvar strDisplay = \"\";\r\n\t\tif (typeof strForceDi" +
                "splay != \"undefined\")\r\n\t\t\tstrDisplay = strForceDisplay;\r\n\t\telse\r\n\t\t\tstrDisplay =" +
                " (objPanel.style.display == \"none\") ? \"\" : \"none\";\r\n\t\tobjPanel.style.display =" +
                " strDisplay;\r\n\t\t\r\n\t\tif (strDisplay == \"none\")\r\n\t\t{\r\n\t\t\tvar strHandler = sender" +
                ".getAttribute(\"dropdownclose_handler\");\r\n\t\t\tif (strHandler && strHandler.leng" +
                "th > 0)\r\n\t\t\t\teval(strHandler + \"()\");\r\n\t\t}\r\n\t}\r\n}\r\n\r\nfunction HideAllCustomLis" +
                "tBoxes(event)\r\n{\r\n\tif (typeof event == \"undefined\")\r\n\t\tevent = window.event;\r\n\t\r\n" +
                "\t//var sender = event.target||event.srcElement;\r\n\tfor (var i = 0; i < _customList" +
                "BoxCollection.length; i++)\r\n\t{\r\n\t\tvar objHeader = document.getElementById(_custo" +
                "mListBoxCollection[i]);\r\n\t\tif (objHeader)\r\n\t\t\tToggleCustomListBox(objHeader, \"non" +
                "e\");\r\n\t}\r\n}\r\n\r\nfunction CustomListBoxContentItemClick(sender)\r\n{\r\n\tvar strSelecte" +
                "dValue = sender.getAttribute(\"value\");\r\n\tif (typeof _clbHiddenElementId != \"unde" +
                "fined\")\r\n\t\tdocument.getElementById(_clbHiddenElementId).value = strSelectedValue" +
                ";\r\n\t\r\n\tvar strHeaderPanelId = sender.getAttribute(\"header_panel\");\r\n\tvar objHeader" +
                " = document.getElementById(strHeaderPanelId);\r\n\tif (objHeader)\r\n\t{\r\n\t\tvar objCapt" +
                "ion = null;\r\n\t\tvar strToSearch = \"pnlHeaderCaption\";\r\n\t\tfor (var i = 0; i < objHea" +
                "der.childNodes.length; i++)\r\n\t\t{\r\n\t\t\tvar objChild = objHeader.childNodes[i];\r\n\t\t" +
                "\tvar strCurId = objChild.id;\r\n\t\t\tif (strCurId && strCurId.length >= strToSearch.l" +
                "ength)\r\n\t\t\t{\r\n\t\t\t\tif (strCurId == strToSearch || EndsWith(strCurId, strToSearch))\r" +
                "\n\t\t\t\t{\r\n\t\t\t\t\tobjCaption = objChild;\r\n\t\t\t\t\tbreak;\r\n\t\t\t\t}\r\n\t\t\t}\r\n\t\t}\r\n\t\t\r\n\t\ti" +
                "f (objCaption)\r\n\t\t\tobjCaption.innerHTML = sender.innerHTML;\r\n\t\t\r\n\t\tToggleCusto" +
                "mListBox(objHeader);\r\n\t\t\r\n\t\tvar strHandler = objHeader.getAttribute(\"change_hand" +
                "ler\");\r\n\t\tif (strHandler && strHandler.length > 0)\r\n\t\t\teval(strHandler + \"(\\\"\" + strS" +
                "electedValue + \"\\\")\");\r\n\t}\r\n}\r\n\r\nfunction CustomListBoxContentItemMouseOver(sende" +
                "r)\r\n{\r\n\tvar strHeaderPanelId = sender.getAttribute(\"header_panel\");\r\n\tvar objHeader" +
                " = document.getElementById(strHeaderPanelId);\r\n\tif (objHeader)\r\n\t{\r\n\t\tvar strHand" +
                "ler = objHeader.getAttribute(\"mouseover_handler\");\r\n\t\tif (strHandler && strHandle" +
                "r.length > 0)\r\n\t\t\teval(strHandler + \"(\\\"\" + sender.getAttribute(\"value\") + \"\\\")\");\r" +
                "\n\t}\r\n}\r\n\r\nAddClickListener(HideAllCustomListBoxes);\r\n</script>\r\n";
            // This Literal is added to the tree first, so the script renders ahead of the
            // container markup.
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpnlHeaderCaption()
        {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pnlHeaderCaption = @__ctrl;
            @__ctrl.ID = "pnlHeaderCaption";
            // Absolute at top-left inside the relatively positioned header; overflow hidden clips
            // caption text that is too long to fit.
            @__ctrl.Attributes.Add("style", "position: absolute; left: 0px; top: 0px; padding: 1px 1px 1px 1px; margin-left: 3px;" +
                    " overflow: hidden;");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpnlHeaderArrow()
        {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pnlHeaderArrow = @__ctrl;
            @__ctrl.ID = "pnlHeaderArrow";
            // Pinned to the header's right edge. Only the position and repeat of a background
            // image are set here, not the image itself.
            @__ctrl.Attributes.Add("style", "position: absolute; right: 0px; top: 0px; background-position: 1px 1px; background-re" +
                    "peat: no-repeat;");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpnlHeader()
        {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pnlHeader = @__ctrl;
            @__ctrl.ID = "pnlHeader";
            // Relative positioning makes this div the anchor for the absolutely placed caption and
            // arrow.
            @__ctrl.Attributes.Add("style", "position: relative; width: 100%; cursor: pointer;");
            // Passes the header div itself as sender, so the script reads contents_panel and the
            // handler attributes from this element.
            @__ctrl.Attributes.Add("onclick", "ToggleCustomListBox(this);");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The caption must stay a direct child of the header, because the item-click script
            // searches only the header's childNodes for it.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t\t"));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1;
            @__ctrl1 = this.@__BuildControlpnlHeaderCaption();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t\t"));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2;
            @__ctrl2 = this.@__BuildControlpnlHeaderArrow();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpnlContents()
        {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pnlContents = @__ctrl;
            @__ctrl.ID = "pnlContents";
            // Starts with display none, so the list is closed until toggled. Left 0 aligns it with
            // the container's left edge. overflow-y auto makes a long list scroll instead of
            // growing.
            @__ctrl.Attributes.Add("style", "position: absolute; left: 0px; border-style: solid; border-width: 1px; overflow-x: " +
                    "hidden; overflow-y: auto; display: none;");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpnlMainContainer()
        {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pnlMainContainer = @__ctrl;
            @__ctrl.ID = "pnlMainContainer";
            @__ctrl.Attributes.Add("style", "position: relative; border-style: solid; border-width: 1px;");
            // Stops a click inside the box from bubbling to outer elements. Without it, an outer
            // listener that hides all list boxes could close the panel in response to the same
            // click that opened it.
            @__ctrl.Attributes.Add("onclick", "event.cancelBubble = true;");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1;
            @__ctrl1 = this.@__BuildControlpnlHeader();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2;
            @__ctrl2 = this.@__BuildControlpnlContents();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Attaches the script Literal and then the main container directly to this control, in
        /// that order.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControlTree(global::ASP.customlistbox_ascx @__ctrl)
        {
            global::System.Web.UI.WebControls.Literal @__ctrl1;
            @__ctrl1 = this.@__BuildControllitJavaScript();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n"));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2;
            @__ctrl2 = this.@__BuildControlpnlMainContainer();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\t"));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize()
        {
            // The base call runs first; the tree is then built here, so the child controls and
            // their fields exist before later page events use them.
            base.FrameworkInitialize();
            this.@__BuildControlTree(this);
        }
    }
}
