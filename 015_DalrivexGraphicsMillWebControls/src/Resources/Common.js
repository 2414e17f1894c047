// Client helpers shared by the Graphics Mill web controls.
var __gmViewers = new Object();
var __gmControllers = new Object();

// The client object of the BitmapViewer with this ClientID.
function gmGetViewer(id) {
	return __gmViewers[id];
}

// The client object of the navigator or rubberband with this ClientID.
function gmGetController(id) {
	return __gmControllers[id];
}

// A string argument of a remote call, as the server decodes it: character codes joined by ';'.
function gmEncodeString(s) {
	var codes = [];
	for (var i = 0; i < s.length; i++)
		codes.push(s.charCodeAt(i));
	return codes.join(";");
}

function gmField(name) {
	return document.getElementsByName(name)[0];
}

// A CSS cursor from the controls' resources, with a fallback.
function gmCursor(name, fallback) {
	var url = __gmResources.getUrl(name);
	return url ? "url(" + url + "), " + fallback : fallback;
}

// Called by the script that the server writes into the callback frame.
function gmCallbackDone(id, returnValue, error, state) {
	var v = __gmViewers[id];
	window[v.formId + "_ReleaseCallback"]();
	if (error) {
		alert(error);
		return;
	}
	v.show(state);
	if (v.onDone)
		v.onDone(returnValue);
	if (state.postBackOnBitmapChanged)
		v.postBack();
}
