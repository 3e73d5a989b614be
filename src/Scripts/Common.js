// Shared functions of the application's pages.

// Shows a message to the user in a jQuery UI dialog.
function ShowError(title, message) {
    $('<div class="MessageDialog"></div>').text(message).dialog({
        title: title, modal: true,
        buttons: { Ok: function () { $(this).dialog('close').remove(); } }
    });
}

function ShowAlert(message) {
    ShowError('Message', message);
}

// Makes the box a date picker in the format the server reads (dd/MM/yyyy); opens it when the box has the focus.
function DatePicker(selector) {
    var box = $(selector);
    if (!box.hasClass('hasDatepicker')) {
        box.datepicker({ dateFormat: 'dd/mm/yy', changeMonth: true, changeYear: true });
        if (box.is(':focus')) box.datepicker('show');
    }
}

function FrDate() { DatePicker('#txtFrmDate'); }

function ToDate() { DatePicker('#txtToDate'); }

// Sorting and searching on the results table.
function SetDatatable() {
    var table = $('#tblOutsideList');
    if (table.length && !$.fn.dataTable.isDataTable(table)) table.DataTable({ order: [] });
}

function GetBIllNumber(input) {
    input.value = $.trim(input.value).toUpperCase();
}

function GetPatientNumber(input) {
    GetBIllNumber(input);
}

// Wires the procedure-group box: its ticks follow #hdnNSCode ('P1','P2'), which Ok writes.
function BindNurseStations() {
    var box = $('#divNurseStationSel'), codes = $('#hdnNSCode').val();
    box.find('li').each(function () {
        Tick($(this), codes === '' || codes.indexOf("'" + $(this).attr('data-nscode') + "'") >= 0);
    });
    box.off('.groups');
    box.on('click.groups', 'li a', function (e) {
        var check = $(this).find('input');
        if (e.target !== check[0]) { e.preventDefault(); check.prop('checked', !check.prop('checked')); }
        $(this).toggleClass('Active', check.prop('checked'));
    });
    box.on('click.groups', '#ChkAll', function () {
        var all = this.checked;
        box.find('li').each(function () { Tick($(this), all); });
    });
    box.on('click.groups', '#btnNurseOk', function () {
        $('#hdnNSCode').val(TickedGroups().map(function () { return "'" + $(this).attr('data-nscode') + "'"; }).get().join(','));
        SetWaterMark();
        CloseShowMenudiv();
    });
    box.on('click.groups', '#btnNurseClose, #imgNurseClose', CloseShowMenudiv);
}

function Tick(item, ticked) {
    item.find('input').prop('checked', ticked);
    item.find('a').toggleClass('Active', ticked);
}

// The group box shows the names of the ticked groups, its placeholder when none.
function SetWaterMark() {
    $('#txtNursestation').val(TickedGroups().map(function () { return $.trim($(this).text()); }).get().join(', '));
}

function TickedGroups() {
    return $('#divNurseStationSel li').filter(function () { return $(this).find('input').prop('checked'); });
}
