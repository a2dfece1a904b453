// Client script of the admin pages: the page and form objects, the checks the add and edit forms
// run before posting, sorting by a column header and the highlighting of list rows.
// The master page includes it (when not exporting) and fills ewLanguage.Phrases.

// Phrases the page scripts ask for, by id
var ewLanguage = {
	Phrases: {},
	Phrase: function (id) {
		return this.Phrases[id] || id;
	}
};

// Page object: the page sets PageID, FormID, FormObj and ValidateRequired
function ew_Page(name) {
	this.Name = name;
}

// Form object: the page sets Validate and ValidateRequired
function ew_Form(id) {
	this.ID = id;
}

function ew_GetElement(id) {
	return document.getElementById(id);
}

// Whether a field has a value: text or select not empty, a checkbox or radio (of a list) checked
function ew_HasValue(elm) {
	if (elm.length && !elm.options) { // a list of same-named checkboxes or radios
		for (var i = 0; i < elm.length; i++)
			if (elm[i].checked) return true;
		return false;
	}
	if (elm.type == "checkbox" || elm.type == "radio")
		return elm.checked;
	return elm.value != "";
}

// Says what is wrong with a field, puts the focus on it and stops the post
function ew_OnError(page, elm, msg) {
	alert(msg);
	var first = (elm.length && !elm.options) ? elm[0] : elm;
	if (first.focus) first.focus();
	return false;
}

// An empty value passes, as on the server
function ew_CheckInteger(value) {
	return value == "" || /^[+-]?\d+$/.test(value);
}

// A click on a sortable column header goes to the list sorted by that column
function ew_Sort(e, url, type) {
	window.location.href = url;
}

// List rows: highlight on mouse-over, mark on click, with the classes the table names
function ew_MouseOver(e, row) {
	var cls = row.closest("table").getAttribute("data-rowhighlightclass");
	if (cls) row.classList.add(cls);
}

function ew_MouseOut(e, row) {
	var cls = row.closest("table").getAttribute("data-rowhighlightclass");
	if (cls) row.classList.remove(cls);
}

function ew_Click(e, row) {
	var cls = row.closest("table").getAttribute("data-rowselectclass");
	if (cls) row.classList.toggle(cls);
}
