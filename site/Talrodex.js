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

// Tool recommendation and catalogue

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

// System requirements and program settings

