// Client script of ResultVerificationHome.aspx: the functions the server code calls.
// Mono renders server controls' ids as ctl00_DoctorContentPlaceHolder_<id>: they are selected with [id$=<id>].

// Calls a page method: POST ResultVerificationHome.aspx/<name> with {"paramData": {...}}; done gets the answer's d.
function PageMethod(name, paramData, done) {
    $.ajax({
        type: 'POST', url: 'ResultVerificationHome.aspx/' + name, contentType: 'application/json; charset=utf-8',
        dataType: 'json', data: JSON.stringify({ paramData: paramData }),
        success: function (r) { done(r.d); },
        error: function (x) { ShowError('Error', x.statusText); }
    });
}

function Checked(id) {
    return $('[id$=' + id + ']').prop('checked') ? 'Y' : 'N';
}

// The results of the chosen procedure groups (and of the bill, patient or sample typed in) into the results area.
function LoadDocHome() {
    var groups = $('[id$=divNurseStationSel] li').filter(function () { return $(this).find('input').prop('checked'); })
        .map(function () { return $(this).attr('data-nscode'); }).get().join(',');
    var wise = $('[id$=cmbWiseSelection]').val(), id = $.trim($('[id$=txtID]').val());
    PageMethod('DrawResult', {
        pg_Code: groups, BillNo: wise == 'BW' ? id : '', Pt_No: wise == 'PW' ? id : '', SampNo: wise == 'SW' ? id : '',
        InterfaceResult: $('[id$=interfacedtest]').val(), DblVeri: Checked('chkDoubleVeri'), ProResult: Checked('chkProresult'),
        Addendum: Checked('chkAddendum'), HeadID: '', smsparam: $('[id$=hdnSMSParam]').val(), digitalbill: $('[id$=hdnDigitalBill]').val()
    }, function (html) { $('#divResult').html(html); });
}

// After a postback: the search type the page was opened with.
function setcmbsel() {
    $('[id$=cmbWiseSelection]').val($('[id$=hidSearchParam]').val());
}

// The tests of the bill to check all at once, in the check-all box.
function showcheckalltbl() {
    PageMethod('DrawCheckAllTbl', {
        pdCode: $('[id$=hdnpdcode]').val(), BmcSlno: $('[id$=hdnbillno]').val(), DblVeri: $('[id$=hdndblver]').val(),
        ProResult: $('[id$=hdnproresult]').val(), mainpdCode: ''
    }, function (html) { $('#divCheckAllTbl').html(html); $('#divCheckAll').show(); });
}

function ShowError(title, message) {
    alert(title + ': ' + message);
}

function SelectAllTest(chk) {
    $('#tblchecktest .chkAcc:visible').prop('checked', chk.checked);
}

function InsertDoctor(name, code) {
    $('[id$=txtDoctor]').val(name);
    $('[id$=hidDocCode]').val(code);
}

function InsertLabTest(name, code) {
    $('[id$=txtTestName]').val(name);
    $('[id$=hidTestCode]').val(code);
}

function InsertInsCompany(name, code, type) {
    $('[id$=txtInsu]').val(name);
    $('[id$=hidInsCode]').val(code);
}

function InsertCustomer(name, code) {
    $('[id$=txtCust]').val(name);
    $('[id$=hidCustCode]').val(code);
}

function InsertTechnicians(name, code, ctrl) {
    $('#' + ctrl).val(name).attr('data-ltCode', code);
}

// LabResultLoadHomeFormat 2: the results wait for a search.
$(function () {
    if (LoadParam != '2') LoadDocHome();
});
