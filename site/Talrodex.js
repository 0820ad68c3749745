// Client functions of the catalogue's pages.

// Shows the help text of the clicked control (its help_text attribute, filled by the master page
// from the key in its sk attribute).
function HelpClick(sender) {
    var text = sender.getAttribute("help_text");
    if (text && text.length > 0)
        alert(text);
}

// Calls the handler on every click in the document.
function AddClickListener(handler) {
    if (document.addEventListener)
        document.addEventListener("click", handler, false);
    else
        document.attachEvent("onclick", handler);
}

// About pages, mill-thread info and animation
// Shows the movie in the page's flashcontent element.
function RegisterFlashMovie(path, width, height, id, version, bgcolor) {
    new SWFObject(path, id, width, height, version, bgcolor).write("flashcontent");
}

// Tool recommendation and catalogue

// Shows the element when every one of the fields has text, and hides it otherwise.
function ShowIfNotEmpty(fieldIds, targetId) {
    var show = true;
    for (var i = 0; i < fieldIds.length; i++) {
        var field = document.getElementById(fieldIds[i]);
        if (!field || field.value.length == 0)
            show = false;
    }
    var target = document.getElementById(targetId);
    if (target)
        target.style.display = show ? "" : "none";
}

// Gives the grid's header row the class.
function MakeStaticHeader(gridId, headerClass) {
    var grid = document.getElementById(gridId);
    if (grid && grid.rows.length > 0)
        grid.rows[0].className = headerClass;
}

// Scrolls the grid's data row (0 = the first row under the header) into view, once the page has
// loaded.
function JumpToRow(rowIndex, gridId) {
    var grid = document.getElementById(gridId);
    if (!grid) {
        window.addEventListener("load", function () { JumpToRow(rowIndex, gridId); }, false);
        return;
    }
    if (rowIndex >= 0 && rowIndex + 1 < grid.rows.length)
        grid.rows[rowIndex + 1].scrollIntoView(false);
}

// True when the text ends with the suffix.
function EndsWith(text, suffix) {
    return text.length >= suffix.length && text.substring(text.length - suffix.length) == suffix;
}

// Change handler of the catalogue's family list: selects the family in the combo and posts back.
function SelectToolFamily(value) {
    var combo = document.getElementById(_toolFamiliesComboId);
    combo.value = value;
    __doPostBack(combo.name, "");
}

// Tool details and tool search

// Puts the inserts table of the tool details (_insertsTableId, more than five rows) in a scrolling
// box as high as the side image (_imgSimaId), so the page keeps its height.
function FixInsertsTable() {
    var table = document.getElementById(_insertsTableId);
    if (!table)
        return;
    var img = document.getElementById(_imgSimaId);
    var box = document.createElement("div");
    box.style.overflowY = "auto";
    box.style.height = ((img && img.offsetHeight > 0) ? img.offsetHeight : 150) + "px";
    table.parentNode.insertBefore(box, table);
    box.appendChild(table);
}

// CNC post processor
// The cutting-data box that was typed in last (CNCPost sets it on every key stroke).
var _elementToFocusId = null;

// System requirements and program settings

// Enables the chamfer box (beside the check box) while the chamfer check box is ticked.
function checkChm(sender) {
    var box = document.getElementById(sender.id.replace("CheckBoxCham", "txtChamf"));
    box.disabled = !sender.checked;
}

// Marks the chamfer box pink unless it holds a number above 0 up to chamMaxNum (set by the page).
function validateCham(sender) {
    var value = Number(sender.value);
    sender.style.background = (sender.value == "" || isNaN(value) || value <= 0 || value > chamMaxNum) ? "Pink" : "White";
}

