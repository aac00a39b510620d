// Browser script of the pages: phrases, page objects, validation, list helpers, dynamic lists.

// Phrases written by the master page: ewLanguage = new ew_Language({"Key": "Phrase", ...})
function ew_Language(phrases) {
	this.phrases = phrases || {};
}
ew_Language.prototype.Phrase = function (id) {
	return Object.prototype.hasOwnProperty.call(this.phrases, id) ? this.phrases[id] : id;
};

// Page object; a page replaces ValidateForm with its own checks
function ew_Page(name) {
	this.Name = name;
	this.ValidateRequired = true;
}
ew_Page.prototype.ValidateForm = function (fobj) {
	return true;
};

// True when a text box, select, check box or radio/check box group holds a value
function ew_HasValue(elm) {
	var i;
	if (elm.type === undefined && elm.length !== undefined) { // group of same-named inputs
		for (i = 0; i < elm.length; i++)
			if (ew_HasValue(elm[i])) return true;
		return false;
	}
	if (elm.type == "checkbox" || elm.type == "radio") return elm.checked;
	if (elm.options) {
		for (i = 0; i < elm.options.length; i++)
			if (elm.options[i].selected && elm.options[i].value != "") return true;
		return false;
	}
	return elm.value.replace(/^\s+|\s+$/g, "") != "";
}

// Shows the message, focuses the element and stops the submit
function ew_OnError(page, elm, msg) {
	alert(msg);
	if (elm.type === undefined && elm.length) elm = elm[0];
	if (elm.focus) elm.focus();
	return false;
}

// Empty, or an optional sign and digits
function ew_CheckInteger(v) {
	return v == "" || /^[+-]?\d+$/.test(v);
}

// Column header: go to the sort link
function ew_Sort(e, url, type) {
	if (e && e.button > 0) return; // left button only
	window.location.href = url;
}

function ew_ToggleSearchPanel(page) {
	var panel = document.getElementById(page.Name + "_SearchPanel");
	var img = document.getElementById(page.Name + "_SearchImage");
	var hide = panel.style.display != "none";
	panel.style.display = hide ? "none" : "";
	if (img) img.src = hide ? "aspximages/expand.gif" : "aspximages/collapse.gif";
}

// Search matches are <span class="name">; switches their highlight and the link's phrase
function ew_ToggleHighlight(page, link, name) {
	var els = document.getElementsByClassName(name), i;
	link.ewHighlightOff = !link.ewHighlightOff;
	for (i = 0; i < els.length; i++)
		els[i].classList.toggle("ewHighlightOff", link.ewHighlightOff);
	link.innerHTML = ewLanguage.Phrase(link.ewHighlightOff ? "ShowHighlight" : "HideHighlight");
}

// Rows: the table's data-rowhighlightclass while pointed at, data-rowselectclass once clicked
function ew_RowTable(row) {
	var t = row.parentNode;
	while (t && t.tagName != "TABLE") t = t.parentNode;
	return t;
}
function ew_SetRowClass(row) {
	var t = ew_RowTable(row), c;
	if (row.ewClass === undefined) row.ewClass = row.className;
	c = row.ewClass;
	if (row.ewOver) c += " " + t.getAttribute("data-rowhighlightclass");
	if (t.ewSelectedRow == row) c += " " + t.getAttribute("data-rowselectclass");
	row.className = c.replace(/^\s+/, "");
}
function ew_MouseOver(e, row) {
	row.ewOver = true;
	ew_SetRowClass(row);
}
function ew_MouseOut(e, row) {
	row.ewOver = false;
	ew_SetRowClass(row);
}
function ew_Click(e, row) {
	var t = ew_RowTable(row), old = t.ewSelectedRow;
	t.ewSelectedRow = row;
	if (old && old != row) ew_SetRowClass(old);
	ew_SetRowClass(row);
}

// Dynamic select: asks ewlookup.aspx for obj's options from the parent select's chosen values
// (s = the hidden s_<obj> value, one f per value); the answer is JSON [[value, display], ...]
function ew_UpdateOpt(obj, parentobj, async) {
	var sel = document.getElementById(obj), s = document.getElementById("s_" + obj);
	var parent = document.getElementById(parentobj), xhr = new XMLHttpRequest(), i;
	if (!sel || !s) return;
	var url = "ewlookup.aspx?s=" + encodeURIComponent(s.value);
	if (parent)
		for (i = 0; i < parent.options.length; i++)
			if (parent.options[i].selected && parent.options[i].value != "")
				url += "&f=" + encodeURIComponent(parent.options[i].value);
	var done = function () {
		if (xhr.status == 200) ew_SetOptions(sel, JSON.parse(xhr.responseText));
	};
	xhr.open("GET", url, async);
	if (async) xhr.onload = done;
	xhr.send();
	if (!async) done();
}

// Rebuilds the options, keeping a first empty option and the chosen values still offered
function ew_SetOptions(sel, rows) {
	var chosen = {}, keep = (sel.options.length > 0 && sel.options[0].value == "") ? 1 : 0, i, v;
	for (i = 0; i < sel.options.length; i++)
		if (sel.options[i].selected) chosen[sel.options[i].value] = true;
	while (sel.options.length > keep) sel.remove(sel.options.length - 1);
	for (i = 0; i < rows.length; i++) {
		v = String(rows[i][0]);
		sel.add(new Option(rows[i][1], v, false, chosen[v] === true));
	}
}

// list: [[obj, parentobj, async], ...]
function ew_UpdateOpts(list) {
	for (var i = 0; i < list.length; i++)
		ew_UpdateOpt(list[i][0], list[i][1], list[i][2]);
}
