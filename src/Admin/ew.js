// Browser functions that the pages' scripts call

// Page object: its ValidateForm runs when its form f<id> is submitted
function ew_Form(id) {
	var f = this;
	document.addEventListener("submit", function(e) {
		if (e.target.id == "f" + id && !f.ValidateForm(e.target))
			e.preventDefault();
	});
}

function ew_HasValue(elm) {
	return elm.value.trim() != "";
}

function ew_OnError(page, elm, msg) {
	alert(msg);
	elm.focus();
	return false;
}

function ew_CheckEmail(value) {
	return value == "" || /^[^@\s]+@[^@\s]+\.[^@\s]+$/.test(value);
}
