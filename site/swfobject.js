// The members of the flash embedding script that the pages call: a movie written as an
// <object>/<embed> into an element.
function SWFObject(swf, id, width, height, version, bgcolor) {
    this.swf = swf; this.id = id; this.width = width; this.height = height; this.bgcolor = bgcolor;
}

SWFObject.prototype.write = function (elementId) {
    var size = ' width="' + this.width + '" height="' + this.height + '"';
    document.getElementById(elementId).innerHTML =
        '<object id="' + this.id + '" type="application/x-shockwave-flash" data="' + this.swf + '"' + size + '>' +
        '<param name="movie" value="' + this.swf + '" /><param name="bgcolor" value="' + this.bgcolor + '" />' +
        '<embed name="' + this.id + '" src="' + this.swf + '"' + size + ' bgcolor="' + this.bgcolor + '" /></object>';
};
