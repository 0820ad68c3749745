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

// Tool details and tool search

// CNC post processor
// The cutting-data box that was typed in last (CNCPost sets it on every key stroke).
var _elementToFocusId = null;

// System requirements and program settings

