using System;
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

/// <summary>
/// Base of the generated list-box control (ASP.customlistbox_ascx): a header showing the text of
/// the selected item over a drop-down panel of the items. A click on an item calls the page
/// function named in the control's change_handler attribute with the item's value.
/// </summary>
public class CustomListBox : UserControl
{
    protected Literal litJavaScript;
    protected HtmlGenericControl pnlMainContainer;
    protected HtmlGenericControl pnlHeader;
    protected HtmlGenericControl pnlHeaderCaption;
    protected HtmlGenericControl pnlHeaderArrow;
    protected HtmlGenericControl pnlContents;

    public string ArrowImageName { get; set; }
    public int ArrowImageWidth { get; set; }
    public int CaptionWidth { get; set; }
    public List<ListItem> Items { get; set; }
    public string SelectedValue { get; set; }

    protected override void OnPreRender(EventArgs e)
    {
        base.OnPreRender(e);
        // The shared script is written once per page, by the first list box.
        if (Page.Items["CustomListBoxScript"] == null)
        {
            Page.Items["CustomListBoxScript"] = true;
            litJavaScript.Visible = true;
        }

        pnlMainContainer.Style["width"] = (CaptionWidth + ArrowImageWidth) + "px";
        pnlHeader.Style["height"] = "20px";
        pnlHeaderCaption.Style["width"] = CaptionWidth + "px";
        pnlHeaderArrow.Style["width"] = ArrowImageWidth + "px";
        pnlHeaderArrow.Style["height"] = "20px";
        if (!String.IsNullOrEmpty(ArrowImageName))
            pnlHeaderArrow.Style["background-image"] = "url('" + ResolveUrl(ArrowImageName) + "')";
        pnlContents.Style["width"] = (CaptionWidth + ArrowImageWidth) + "px";
        pnlContents.Style["background-color"] = "white";
        pnlContents.Style["z-index"] = "10";

        pnlHeader.Attributes["contents_panel"] = pnlContents.ClientID;
        foreach (string handler in new[] { "change_handler", "mouseover_handler", "dropdownclose_handler" })
        {
            if (Attributes[handler] != null)
                pnlHeader.Attributes[handler] = Attributes[handler];
        }

        if (Items == null)
            return;
        foreach (ListItem item in Items)
        {
            HtmlGenericControl div = new HtmlGenericControl("div");
            div.Attributes["value"] = item.Value;
            div.Attributes["header_panel"] = pnlHeader.ClientID;
            div.Attributes["onclick"] = "CustomListBoxContentItemClick(this);";
            div.Attributes["onmouseover"] = "CustomListBoxContentItemMouseOver(this);";
            div.Style["cursor"] = "pointer";
            div.InnerText = item.Text;
            pnlContents.Controls.Add(div);
            if (item.Value == SelectedValue)
                pnlHeaderCaption.InnerText = item.Text;
        }
        Controls.Add(new LiteralControl("<script type=\"text/javascript\">_customListBoxCollection.push(\"" + pnlHeader.ClientID + "\");</script>"));
    }
}
