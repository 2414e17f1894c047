// The site's client side: moving the crop rectangle and the canvas objects, downloads and the source tabs.
function gmDrag(element, onMove) {
    element.addEventListener("mousedown", function (e) {
        var startX = e.clientX, startY = e.clientY, resize = e.target !== element;
        e.preventDefault(); e.stopPropagation();
        function move(m) { onMove(m.clientX - startX, m.clientY - startY, resize); startX = m.clientX; startY = m.clientY; }
        function up() { document.removeEventListener("mousemove", move); document.removeEventListener("mouseup", up); }
        document.addEventListener("mousemove", move); document.addEventListener("mouseup", up);
    });
}
// The crop rectangle in the picture's pixels: "x,y,width,height" in the rubberband's hidden field.
function gmRubberbandRect(id) { return document.getElementById(id).value.split(",").map(Number); }
// The rectangle of a canvas object by name, as its centre and size in workspace units.
function gmCanvasRect(canvasId, name) {
    var e = document.querySelector("#" + canvasId + " [data-name='" + name + "']");
    var x = parseFloat(e.style.left), y = parseFloat(e.style.top), w = parseFloat(e.style.width), h = parseFloat(e.style.height);
    return { centerX: x + w / 2, centerY: y + h / 2, width: w, height: h };
}
function gmDownload(url) { window.location.href = url + "&downloadToken=" + new Date().getTime(); }
document.addEventListener("DOMContentLoaded", function () {
    document.querySelectorAll(".rubberband").forEach(function (box) {
        var field = document.getElementById(box.getAttribute("data-for")), zoom = parseFloat(box.getAttribute("data-zoom"));
        var proportional = box.getAttribute("data-proportional") === "true";
        gmDrag(box, function (dx, dy, resize) {
            var r = field.value.split(",").map(Number);
            if (resize) { r[2] = Math.max(4, r[2] + dx / zoom); r[3] = proportional ? r[2] * r[3] / (r[2] - dx / zoom) : Math.max(4, r[3] + dy / zoom); }
            else { r[0] += dx / zoom; r[1] += dy / zoom; }
            r = r.map(Math.round); field.value = r.join(",");
            box.style.left = r[0] * zoom + "px"; box.style.top = r[1] * zoom + "px"; box.style.width = r[2] * zoom + "px"; box.style.height = r[3] * zoom + "px";
        });
    });
    document.querySelectorAll(".canvas [data-locked='false']").forEach(function (e) {
        gmDrag(e, function (dx, dy, resize) { e.style.left = parseFloat(e.style.left) + dx + "px"; e.style.top = parseFloat(e.style.top) + dy + "px"; });
    });
    var docs = document.querySelector(".docs");
    if (!docs) return;
    var base = docs.getAttribute("data-handler") + "?key=" + encodeURIComponent(docs.getAttribute("data-key"));
    function show(url) { fetch(url).then(function (r) { return r.text(); }).then(function (t) { document.getElementById("docs-description").innerHTML = t; }); }
    fetch(base).then(function (r) { return r.text(); }).then(function (t) {
        var tabs = docs.querySelector(".tabs"); tabs.innerHTML = t;
        tabs.querySelectorAll("a").forEach(function (a) {
            a.addEventListener("click", function (e) { e.preventDefault(); show(a.getAttribute("href") === "#docs-description" ? base + "&file=Description" : a.getAttribute("href")); });
        });
        show(base + "&file=Description");
    });
});
