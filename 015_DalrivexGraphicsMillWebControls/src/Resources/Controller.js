// The BitmapViewer's client side and the controllers (navigators, rubberband) that take its mouse.
// Coordinates handed to controllers are image pixels.

function UserInputController(id) {
	this.id = id;
	this.cursor = "default";
	__gmControllers[id] = this;
}
UserInputController.prototype.mouseDown = function (v, p, e) { };
UserInputController.prototype.mouseMove = function (v, p, e) { };
UserInputController.prototype.mouseUp = function (v, p, e) { };
UserInputController.prototype.draw = function (v) { };

// A rectangle drawn on the viewer while the mouse is dragged from an anchor.
UserInputController.prototype.dragRectangle = function (v, p) {
	var a = this.anchor;
	var w = p.x - a.x, h = p.y - a.y;
	if (this.ratio > 0)
		h = (h < 0 ? -1 : 1) * Math.abs(w) * this.ratio;
	this.rect = { x: Math.min(a.x, a.x + w), y: Math.min(a.y, a.y + h), width: Math.abs(w), height: Math.abs(h) };
};
UserInputController.prototype.showBox = function (v, rect, visible) {
	if (!this.box) {
		this.box = document.createElement("div");
		this.box.style.position = "absolute";
		this.box.style.pointerEvents = "none";
		this.box.style.border = this.outline || "1px dashed black";
		v.div.appendChild(this.box);
	}
	this.box.style.display = visible && rect ? "block" : "none";
	if (visible && rect) {
		this.box.style.left = Math.round(rect.x * v.zoom) + "px";
		this.box.style.top = Math.round(rect.y * v.zoom) + "px";
		this.box.style.width = Math.round(rect.width * v.zoom) + "px";
		this.box.style.height = Math.round(rect.height * v.zoom) + "px";
	}
};

function initPanNavigator(id) {
	var c = new UserInputController(id);
	c.cursor = gmCursor("Pan.cur", "move");
	c.mouseDown = function (v, p, e) {
		this.start = { x: e.clientX, y: e.clientY, left: v.div.scrollLeft, top: v.div.scrollTop };
	};
	c.mouseMove = function (v, p, e) {
		if (this.start) {
			v.div.scrollLeft = this.start.left - (e.clientX - this.start.x);
			v.div.scrollTop = this.start.top - (e.clientY - this.start.y);
		}
	};
	c.mouseUp = function (v, p, e) {
		this.start = null;
	};
}

// Click: zoom by factor at the point; drag (zoom in): zoom to the dragged rectangle.
function initZoomNavigator(id, factor, cursor) {
	var c = new UserInputController(id);
	c.cursor = cursor;
	c.mouseDown = function (v, p, e) {
		this.anchor = p;
		this.rect = null;
	};
	c.mouseMove = function (v, p, e) {
		if (this.anchor && factor > 1) {
			this.dragRectangle(v, p);
			this.showBox(v, this.rect, true);
		}
	};
	c.mouseUp = function (v, p, e) {
		this.showBox(v, null, false);
		if (this.rect && this.rect.width * v.zoom > 4 && this.rect.height * v.zoom > 4)
			v.zoomToRectangle(this.rect);
		else if (this.anchor)
			v.setZoom(v.zoom * factor, p);
		this.anchor = null;
		this.rect = null;
	};
	return c;
}

function initZoomInNavigator(id) {
	initZoomNavigator(id, 2, gmCursor("ZoomIn.cur", "zoom-in"));
}

function initZoomOutNavigator(id) {
	initZoomNavigator(id, 0.5, gmCursor("ZoomOut.cur", "zoom-out"));
}

function initZoomRectangleNavigator(id) {
	var c = initZoomNavigator(id, 2, gmCursor("SelectZoom.cur", "crosshair"));
	var f = function (n) { return gmField("__" + id + "_" + n).value; };
	c.outline = f("OutlineWidth") + "px " + f("OutlineStyle").toLowerCase() + " " + f("OutlineColor");
}

// The rectangle rubberband: drag to draw, drag inside to move; kept in image pixels in its hidden field.
function initRectangleRubberband(id, ratio, resizeMode, movable, erasable) {
	var c = new UserInputController(id);
	c.cursor = gmCursor("Select.cur", "crosshair");
	c.ratio = ratio;
	c.field = gmField("__" + id + "_Rectangle");
	if (c.field.value) {
		var r = c.field.value.split(",");
		c.rect = { x: +r[0], y: +r[1], width: +r[2], height: +r[3] };
	}
	c.mouseDown = function (v, p, e) {
		var r = this.rect;
		if (movable && r && p.x >= r.x && p.y >= r.y && p.x < r.x + r.width && p.y < r.y + r.height)
			this.moving = { x: p.x - r.x, y: p.y - r.y };
		else if (erasable || !r)
			this.anchor = p;
	};
	c.mouseMove = function (v, p, e) {
		var r = this.rect;
		if (this.moving) {
			r.x = Math.max(0, Math.min(v.state.width - r.width, p.x - this.moving.x));
			r.y = Math.max(0, Math.min(v.state.height - r.height, p.y - this.moving.y));
		}
		else if (this.anchor)
			this.dragRectangle(v, { x: Math.max(0, Math.min(v.state.width, p.x)), y: Math.max(0, Math.min(v.state.height, p.y)) });
		this.draw(v);
	};
	c.mouseUp = function (v, p, e) {
		this.mouseMove(v, p, e);
		this.moving = null;
		this.anchor = null;
		var r = this.getRectangle();
		this.field.value = r ? [r.x, r.y, r.width, r.height].join(",") : "";
	};
	c.draw = function (v) {
		this.viewer = v;
		this.showBox(v, this.rect, v.state.rubberband == id);
	};
	// The rectangle in whole image pixels, or null.
	c.getRectangle = function () {
		var r = this.rect;
		return r ? { x: Math.round(r.x), y: Math.round(r.y), width: Math.round(r.width), height: Math.round(r.height) } : null;
	};
	for (var v in __gmViewers)
		if (__gmViewers[v].state.rubberband == id)
			c.draw(__gmViewers[v]);
}

function BitmapViewer(id, formId) {
	var v = this;
	this.id = id;
	this.formId = formId;
	this.div = document.getElementById(id);
	this.img = document.getElementById(id + "_Image");
	this.div.onmousedown = function (e) {
		var c = v.controller();
		if (c && e.button == 0) {
			v.active = c;
			c.mouseDown(v, v.point(e), e);
			e.preventDefault();
		}
		if (v.state.postBackOnClick)
			v.postBack();
	};
	document.addEventListener("mousemove", function (e) {
		if (v.active)
			v.active.mouseMove(v, v.point(e), e);
	});
	document.addEventListener("mouseup", function (e) {
		var c = v.active;
		v.active = null;
		if (c)
			c.mouseUp(v, v.point(e), e);
	});
	this.div.onscroll = function () {
		if (v.state.postBackOnScrolled && !v.active)
			v.postBack();
	};
}

// A set clickHandler(point) takes the next mouse press instead of the rubberband and navigator.
BitmapViewer.prototype.controller = function () {
	if (this.clickHandler) {
		var v = this;
		return { mouseDown: function (v2, p) { var h = v.clickHandler; v.clickHandler = null; h(p); }, mouseMove: function () { }, mouseUp: function () { } };
	}
	return __gmControllers[this.state.rubberband] || __gmControllers[this.state.navigator];
};

BitmapViewer.prototype.point = function (e) {
	var r = this.div.getBoundingClientRect();
	return { x: (e.clientX - r.left + this.div.scrollLeft - this.div.clientLeft) / this.zoom, y: (e.clientY - r.top + this.div.scrollTop - this.div.clientTop) / this.zoom };
};

BitmapViewer.prototype.show = function (state) {
	this.state = state;
	this.zoom = state.zoom;
	if (state.url)
		this.img.src = state.url;
	this.img.style.display = state.url ? "block" : "none";
	this.layout();
};

BitmapViewer.prototype.layout = function () {
	this.img.style.width = Math.round(this.state.width * this.zoom) + "px";
	this.img.style.height = Math.round(this.state.height * this.zoom) + "px";
	var c = this.controller();
	this.div.style.cursor = c ? c.cursor : "default";
	for (var id in __gmControllers)
		__gmControllers[id].draw(this);
};

// Sets the zoom, keeping center (image pixels) in the middle of the view.
BitmapViewer.prototype.setZoom = function (zoom, center) {
	this.zoom = zoom;
	gmField("__" + this.id + "_Zoom").value = zoom;
	this.layout();
	if (center) {
		this.div.scrollLeft = center.x * zoom - this.div.clientWidth / 2;
		this.div.scrollTop = center.y * zoom - this.div.clientHeight / 2;
	}
	if (this.state.postBackOnZoomed)
		this.postBack();
};

BitmapViewer.prototype.zoomToRectangle = function (r) {
	this.setZoom(Math.min(this.div.clientWidth / r.width, this.div.clientHeight / r.height), { x: r.x + r.width / 2, y: r.y + r.height / 2 });
};

// Calls the page's [RemoteScriptingMethod] method name with args (numbers, or strings through
// gmEncodeString); onDone(returnValue) runs once the new image is shown.
BitmapViewer.prototype.invokeRemoteMethod = function (name, args, onDone) {
	var data = name;
	for (var i = 0; args && i < args.length; i++)
		data += "\n" + args[i];
	this.onDone = onDone;
	window[this.formId + "_AddCallback"]();
	window[this.id + "_DoCallback"](data);
};

BitmapViewer.prototype.postBack = function () {
	document.getElementById(this.formId).submit();
};

function initBitmapViewer(id, formId, state) {
	var v = new BitmapViewer(id, formId);
	__gmViewers[id] = v;
	v.show(state);
}
