// The client functions of the lab-result pages.

// Date pickers (dd/mm/yyyy) on the result's three date fields; with a field's id, its picker opens.
function DrawPickers(id) {
    $('#txtCollectedOn, #txtDateReceived, #txtDateReportOn').datepicker({ dateFormat: 'dd/mm/yy' });
    if (id) $('#' + id).datepicker('show');
}

// Shows a message of a type (Info, Warning) to the user.
function ShowError(type, message) {
    alert(type + ': ' + message);
}

// Opens a result's print preview in a new window.
function PrintPreview(url) {
    window.open(url, '_blank', 'width=900,height=700,scrollbars=yes,resizable=yes');
}

// Save clicks the hidden btnTempSave, whose postback saves the result; Close closes the window.
$(document).on('click', '#btnSave', function () { $('#btnTempSave').click(); });
$(document).on('click', '#btnclose', function () { window.close(); });
