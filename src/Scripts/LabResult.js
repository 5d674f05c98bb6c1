// The client functions of the lab-result pages.

// Date pickers (dd/mm/yyyy) on the result's three date fields and the name lists of Pathologist and Doctor;
// with a date field's id, its picker opens.
function DrawPickers(id) {
    $('#txtCollectedOn, #txtDateReceived, #txtDateReportOn').datepicker({ dateFormat: 'dd/mm/yy' });
    NamePicker('txtDoneBy', 'HidDoneby', 'GetLabTechnicians');
    NamePicker('txtVerifiedBy', 'hdnVerifiedBy', 'GetDoctors');
    if (id) $('#' + id).datepicker('show');
}

// A list of the names that hold the typed text, from the page's method, opens under the box; picking one puts its code
// in the hidden field, and typing without picking empties it.
function NamePicker(box, hidden, method) {
    $('#' + box).autocomplete({
        source: function (request, response) {
            $.ajax({ type: 'POST', url: location.pathname + '/' + method, contentType: 'application/json; charset=utf-8',
                dataType: 'json', data: JSON.stringify({ name: request.term }) })
                .done(function (data) { response($.map(data.d, function (item) { return { value: item.name, code: item.code }; })); })
                .fail(function () { response([]); });
        },
        create: function () { $(this).on('input', function () { $('#' + hidden).val(''); }); },
        select: function (event, ui) { $('#' + hidden).val(ui.item.code); }
    });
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
