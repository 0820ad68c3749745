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

