// Client script of ResultVerificationHome.aspx: the functions the server code calls and the handlers of what the page
// and its page methods draw. Mono renders server controls' ids as ctl00_DoctorContentPlaceHolder_<id>: they are
// selected with Ctl(<id>) ([id$=_<id>]). The page sits in an UpdatePanel, so handlers are bound on the document.

// Calls a page method: POST ResultVerificationHome.aspx/<name> with {"paramData": {...}}, or with args (the method's
// own parameters) when given; done gets the answer's d.
function PageMethod(name, paramData, done, args) {
    $.ajax({
        type: 'POST', url: 'ResultVerificationHome.aspx/' + name, contentType: 'application/json; charset=utf-8',
        dataType: 'json', data: JSON.stringify(args || { paramData: paramData }),
        success: function (r) { done(r.d); },
        error: function (x) { ShowError('Error', x.statusText); }
    });
}

function Ctl(id) {
    return $('[id$=_' + id + ']');
}

function Checked(id) {
    return Ctl(id).prop('checked') ? 'Y' : 'N';
}

// The procedure groups chosen with the chooser's OK (hdnNSCode), else those ticked in the chooser.
function Groups() {
    return Ctl('hdnNSCode').val() || Ctl('divNurseStationSel').find('li').filter(function () { return $(this).find('input').prop('checked'); })
        .map(function () { return $(this).attr('data-nscode'); }).get().join(',');
}

// The results of the chosen procedure groups (and of the bill, patient or sample typed in) into the results area.
function LoadDocHome() {
    var wise = Ctl('cmbWiseSelection').val(), id = $.trim(Ctl('txtID').val());
    PageMethod('DrawResult', {
        pg_Code: Groups(), BillNo: wise == 'BW' ? id : '', Pt_No: wise == 'PW' ? id : '', SampNo: wise == 'SW' ? id : '',
        InterfaceResult: Ctl('interfacedtest').val(), DblVeri: Checked('chkDoubleVeri'), ProResult: Checked('chkProresult'),
        Addendum: Checked('chkAddendum'), HeadID: '', smsparam: Ctl('hdnSMSParam').val(), digitalbill: Ctl('hdnDigitalBill').val()
    }, function (html) {
        $('#divResult').html(html || 'No results found');
        // DrawResult numbers the technician boxes per procedure: one id each, for InsertTechnicians.
        $('#divResult .txtLbDesc').each(function (i) { this.id = 'txtLbDesc' + i; });
        // The addendum lists verified results: they can be unchecked.
        if (Checked('chkAddendum') == 'Y') $('.BtnCheckALL, .DivCheck').hide(), $('.BtnUnCheckALL, .DivUnCheck').show();
    });
}

// After a change: its answer unless T, and the results again.
function Done(title) {
    return function (d) {
        if (d != 'T') ShowError(title, d == 'F' || !d ? 'Not saved' : d);
        LoadDocHome();
    };
}

// A small box for what a page method drew.
function Box(html) {
    $('#divBox').remove();
    $('<div id="divBox" class="Dialog" style="top: 80px; left: 30%;">').html(html)
        .append('<input type="button" class="NewButton DialogClose" value="Close" />').appendTo('body');
}

// After a postback: the search type the page was opened with.
function setcmbsel() {
    Ctl('cmbWiseSelection').val(Ctl('hidSearchParam').val());
}

function GetBIllNumber(txt) {
    txt.value = $.trim(txt.value);
}

// After btndummy's postback (which empties the results area): the tests of the bill to check (or uncheck) at once.
function showcheckalltbl() {
    PageMethod('DrawCheckAllTbl', CheckAllParams(), CheckAllBox);
    LoadDocHome();
}

function CheckAllParams() {
    return { pdCode: Ctl('hdnpdcode').val(), BmcSlno: Ctl('hdnbillno').val(), DblVeri: Ctl('hdndblver').val(), ProResult: Ctl('hdnproresult').val(), mainpdCode: '' };
}

// The check-all box. Its tables list only tests not yet checked: with no table (uncheck all, in the addendum) OK takes
// the tests of the bill shown.
function CheckAllBox(html) {
    $('#divCheckAllTbl').html(html || 'All tests of the bill ')
        .append('<input type="button" id="btnCheckAllOk" class="NewButton" value="OK" /> <input type="button" class="NewButton DialogClose" value="Close" />');
    $('#divCheckAll').show();
}

function ShowError(title, message) {
    alert(title + ': ' + message);
}

function SelectAllTest(chk) {
    $('#tblchecktest .chkAcc:visible').prop('checked', chk.checked);
}

function InsertDoctor(name, code) {
    Ctl('txtDoctor').val(name);
    Ctl('hidDocCode').val(code);
}

function InsertLabTest(name, code) {
    Ctl('txtTestName').val(name);
    Ctl('hidTestCode').val(code);
}

function InsertInsCompany(name, code, type) {
    Ctl('txtInsu').val(name);
    Ctl('hidInsCode').val(code);
}

function InsertCustomer(name, code) {
    Ctl('txtCust').val(name);
    Ctl('hidCustCode').val(code);
}

function InsertTechnicians(name, code, ctrl) {
    $('#' + ctrl).val(name).attr('data-ltCode', code);
}

// A look-up's list (LoadAjax) under its box; the Insert functions take the choice.
function Lookup(box, type) {
    PageMethod('LoadAjax', { Type: type, sFilter: box.value, ctrl: box.id }, function (html) {
        $('#divLookup').remove();
        $('<div id="divLookup" class="Dialog">').html(html).insertAfter(box);
    });
}

// A row's status (and hide flag) through UpdateTestResultSatus.
function UpdateStatus(r, reason) {
    var checked = r.find('.Select').val();
    PageMethod('UpdateTestResultSatus', {
        grouptype: checked == 'X' && r.attr('data-pdcgroup') == 'Y' ? 'group' : '', smcslno: r.attr('data-smcslno'), BmcSlno: r.attr('data-bmcslno'),
        PtNo: r.attr('data-ptno'), pdcodemain: r.attr('data-pdcodemain'), PdCode: r.attr('data-pdcode'), PdCodeSub: r.attr('data-test'),
        BmcCnt: r.attr('data-bmccnt'), _BmDate: r.attr('data-bmddate'), BmNo: r.attr('data-bmno'), Checked: checked, Enterd: r.attr('data-entered'),
        LtCode: r.find('.txtLbDesc').attr('data-ltcode'), ProDescription: r.attr('data-namemainproc'), ResultHide: r.find('.chkHide').prop('checked') ? 'Y' : 'N',
        ResultType: r.attr('data-type'), TestDate: r.attr('data-testdate'), DblVeri: r.attr('data-dblveri'), CancelReason: reason || '', Addendum: Checked('chkAddendum')
    }, Done('Status'));
}

var cancelRow;  // the row waiting for its cancel reason

$(document).on('click', '[id$=btnSearchVeri]', LoadDocHome);
$(document).on('keydown', '[id$=txtID]', function (e) {
    if (e.which == 13) { e.preventDefault(); GetBIllNumber(this); LoadDocHome(); }
});
$(document).on('change', '[id$=cmbWiseSelection]', function () { Ctl('hidSearchParam').val(this.value); });
$(document).on('click', '#imgAdvSearch', function () { $('#divAdvSearch').toggle(); });
$(document).on('click', '.DialogClose', function () { $(this).closest('.Dialog').hide(); });

// Procedure groups: the chooser, its OK posts the chosen codes back (BtntempLoadHome), which reloads the results.
$(document).on('click', '#btnProcedureGroups', function () { Ctl('divNurseStationSel').toggle(); });
$(document).on('click', '#btnNurseClose, #imgNurseClose', function () { Ctl('divNurseStationSel').hide(); });
$(document).on('click', '#ChkAll', function () { Ctl('divNurseStationSel').find('li input').prop('checked', this.checked); });
$(document).on('click', '#btnNurseOk', function () {
    Ctl('hdnNSCode').val('');  // so that Groups() reads the chooser
    Ctl('hdnNSCode').val(Groups());
    Ctl('BtntempLoadHome').click();
});

// Look-ups: advanced search boxes and the technician box of a row.
$.each({ txtDoctor: 'DOCTOR', txtTestName: 'TEST', txtInsu: 'INSURANCE', txtCust: 'CUSTOMER' }, function (id, type) {
    $(document).on('keyup', '[id$=_' + id + ']', function () { Lookup(this, type); });
});
$(document).on('keyup', '#divResult .txtLbDesc', function () { Lookup(this, 'TECHNICIAN'); });
$(document).on('click', '#divLookup a', function () { $('#divLookup').hide(); });

// Status and hide box of a row; a cancel asks for its reason first when the lab wants one.
$(document).on('change', '#divResult .Select', function () {
    if ((this.value == 'W' || this.value == 'X') && Ctl('hdnCancelReasonParam').val() == 'Y') {
        cancelRow = $(this).closest('tr');
        Ctl('ddlCancelreason').val('0');
        $('#divCancelReason').show();
    } else UpdateStatus($(this).closest('tr'));
});
$(document).on('change', '#divResult .chkHide', function () { UpdateStatus($(this).closest('tr')); });
$(document).on('click', '#btnCancelReasonOk', function () {
    if (Ctl('ddlCancelreason').val() == '0') return ShowError('Cancel', 'Choose a cancel reason');
    $('#divCancelReason').hide();
    UpdateStatus(cancelRow, Ctl('ddlCancelreason').val());
});
$(document).on('click', '#divCancelReason .DialogClose', function () { cancelRow.find('.Select').val(cancelRow.find('.Select').attr('data-old')); });

// Check all, uncheck all (btndummy's postback, then showcheckalltbl), preliminary check of the bill; a group line.
$(document).on('click', '.BtnCheckALL, .BtnUnCheckALL, .BtnPreCheckALL', function () {
    var b = $(this);
    Ctl('hdnpdcode').val(b.closest('td').attr('data-pdcode'));
    Ctl('hdnbillno').val(b.attr('data-bmcslno'));
    Ctl('hdncntrl').val(b.hasClass('BtnCheckALL') ? 'Y' : b.hasClass('BtnUnCheckALL') ? 'N' : 'P');
    Ctl('hdndblver').val(Checked('chkDoubleVeri'));
    Ctl('hdnproresult').val(Checked('chkProresult'));
    if (b.hasClass('BtnPreCheckALL')) PageMethod('DrawCheckAllTblForPreliminary', CheckAllParams(), CheckAllBox);
    else Ctl('btndummy').click();
});
$(document).on('click', '#btnCheckAllOk', function () {
    var type = Ctl('hdncntrl').val();
    PageMethod(type == 'P' ? 'UpdateAllPreVerification' : 'UpdateAllTestResultSatus', {
        BmcSlno: Ctl('hdnbillno').val(), type: type == 'N' ? 'N' : 'Y', DblVeri: Ctl('hdndblver').val(), ProvResult: Ctl('hdnproresult').val(), PgCode: Groups(),
        pdCode: $('#tblchecktest').length == 0 ? Ctl('hdnpdcode').val() :
            $('#tblchecktest .chkAcc:checked').map(function () { return $(this).closest('tr').find('[id=hidpdcode]').val(); }).get().join(',')
    }, function (d) { $('#divCheckAll').hide(); Done('Verify')(d); });
});
$(document).on('click', '.BtnCheckGroup, .BtnUnCheckGrop', function () {
    PageMethod('UpdateAllTestGroupResultSatus', {
        BmcSlno: $(this).attr('data-bmcslno'), type: $(this).hasClass('BtnCheckGroup') ? 'Y' : 'N', DblVeri: Checked('chkDoubleVeri'),
        ProvResult: Checked('chkProresult'), PgCode: Groups(), pdCode: $(this).attr('data-pdcode'), BmcCnt: $(this).attr('data-bmccnt')
    }, Done('Group'));
});

// Print and mail through the result report (ResultPrintPreview.aspx), and the result-ready SMS of the bill.
$(document).on('click', '.BtnPrintALL', function () {
    var p = { BmcSlno: $(this).attr('data-bmcslno'), pdSubCode: $(this).closest('td').attr('data-pdcode'), pdCode: $(this).closest('td').attr('data-pdcode') };
    PageMethod('CheckLabResultVerifiedAndPrinted', p, function (printed) {
        PageMethod('ResultPrint', p, function (d) {
            if (d == 'T') window.open('ResultPrintPreview.aspx?Mode=P');
            else alert((d == 'N' ? 'No verified result to print' : 'Print failed') + (printed == 'T' ? ' (some results were printed before)' : ''));
            LoadDocHome();
        });
    });
});
$(document).on('click', '.BtnSendMail', function () {
    PageMethod('ResultMail', { ptNo: $(this).attr('data-ptno'), BmcSlno: $(this).attr('data-bmcslno'), bmNo: $(this).attr('data-bmno') }, function (d) {
        if (/^[WF] /.test(d)) ShowError('Mail', d.substring(2)); else Box(d);
    });
});
$(document).on('click', '#btnSend', function () {
    $('#DivSendingLoading').show();
    $.ajax({ url: 'ResultPrintPreview.aspx?Mode=M&Email=' + encodeURIComponent($(this).attr('data-emailid')) })
        .always(function () { $('#DivSendingLoading').hide(); })
        .done(function (d) { if (d == 'T') $('#DivSendingCompleted').show(); else ShowError('Mail', d); })
        .fail(function (x) { ShowError('Mail', x.responseText); });
});
$(document).on('click', '#btnCancel', function () { $('#divBox').hide(); });
$(document).on('click', '.BtnWhatsapp', function () {
    var b = $(this);
    window.open('https://wa.me/' + b.attr('data-mobno').replace(/\D/g, '') + '?text=' +
        encodeURIComponent('Dear ' + b.attr('data-ptname') + ', your lab results of bill ' + b.attr('data-bmno') + ' are ready.'));
});
$(document).on('click', '.BtnSendSMS', function () {
    PageMethod('SendSMSWhenLastLabResultVerified', { BmcSlno: $(this).attr('data-bmcslno') }, function (d) {
        alert(d == 'T' ? 'Result-ready SMS sent' : d == 'F' ? 'SMS not sent: not every result of the bill is verified' : 'SMS failed');
    });
});

// Print block of a test (or of every test of the bill).
$(document).on('click', '.btnBlockprint, .btnUnBlockprint', function () {
    var b = $(this), un = b.hasClass('btnUnBlockprint');
    Ctl('hidBmcSlno').val(b.attr('data-bmcslno'));
    Ctl('hidBmcCnt').val(b.attr('data-bmccnt'));
    Ctl('hidpdCode').val(b.attr('data-pdcode'));
    Ctl('hidPtNo').val(b.attr('data-patid'));
    Ctl('hidTestPdCode').val(b.attr('data-test'));
    Ctl('txtReason').val(un ? b.attr('data-blockreason') : '');
    Ctl('chkApplayToAllResutlSameBill').prop('checked', false);
    $('#divPrintBlock b').text(un ? 'Print blocked by ' + b.attr('data-blockuser') : 'Block Print');
    Ctl('btnSaveBlockprint').toggle(!un);
    Ctl('btnUblockprint').toggle(un);
    $('#divPrintBlock').show();
});
$(document).on('click', '[id$=_btnSaveBlockprint], [id$=_btnUblockprint]', function () {
    PageMethod('SavePrintBlock', {
        Pd_CODE: Ctl('hidpdCode').val(), BmcSlno: Ctl('hidBmcSlno').val(), BmcCnt: Ctl('hidBmcCnt').val(), testPD_CODE: Ctl('hidTestPdCode').val(),
        PtNo: Ctl('hidPtNo').val(), chkAll: Checked('chkApplayToAllResutlSameBill'), Reason: Ctl('txtReason').val(),
        Mode: /Save/.test(this.id) ? 'B' : 'U', Dblveri: Checked('chkDoubleVeri'), FromVerification: 'Y'
    }, function (d) { $('#divPrintBlock').hide(); Done('Block Print')(d); });
});
$(document).on('click', '[id$=_btnCancel]', function () { $('#divPrintBlock').hide(); });

// Machine values of a test (a choice becomes the result), of a group (one per test), and a formula's result.
var machine;
$(document).on('click', '.MechineResult', function () {
    machine = $(this);
    PageMethod('DrawMachineValues', null, function (html) { Box(html || 'No machine values'); }, {
        BmcSlno: machine.attr('data-bmcslno'), TestPdCode: machine.attr('data-testpdcode'), PdCode: machine.attr('data-pdcode'), SmcSlno: machine.attr('data-smcslno')
    });
});
$(document).on('change', '.chkResultSelecttion', function () {
    var tr = $(this).closest('tr');
    PageMethod('UpdateMechineResultChanges', null, function (d) { $('#divBox').hide(); Done('Machine Result')(d); }, {
        BmcSlno: machine.attr('data-bmcslno'), TestPdCode: machine.attr('data-testpdcode'), PdCode: machine.attr('data-pdcode'),
        Result: tr.attr('data-result'), NormType: tr.attr('data-normtype'), SmcSlno: machine.attr('data-smcslno')
    });
});
$(document).on('click', '.imgMechineGroupEdit', function () {
    PageMethod('DrawMachineGroupResult', null, function (html) {
        Box(html ? html + '<input type="button" id="btnGroupResultOk" class="NewButton" value="OK" /> ' : 'No machine values');
    }, { BmcSlno: $(this).attr('data-bmcslno'), PdCode: $(this).attr('data-pdcode') });
});
$(document).on('change', '#tblGroupResult .chkSelect', function () {
    $('#tblGroupResult .' + this.className.match(/Base\d+/)[0]).not(this).prop('checked', false);
});
$(document).on('click', '#btnGroupResultOk', function () {
    var list = $('#tblGroupResult .chkSelect:checked').closest('tr').map(function () {
        var tr = $(this);
        return { PdCode: tr.attr('data-pdcode'), BmcSlno: tr.attr('data-bmcslno'), TestCode: tr.attr('data-testcode'), NormType: tr.attr('data-normtype'), Result: tr.attr('data-result') };
    }).get();
    PageMethod('UpdateMechineGroupResultChanges', null, function (d) { $('#divBox').hide(); Done('Group Result')(d); }, { DataArray: list });
});
$(document).on('click', '.btnFormulaCalculation', function () {
    PageMethod('FormulaCalculation', { BmcCnt: $(this).attr('data-bmccnt'), BmcSlno: $(this).attr('data-bmcslno'), TestPdCode: $(this).attr('data-test') }, function (d) {
        alert(!d || d == 'E' ? 'The formula could not be calculated' : /^C /.test(d) ? d.substring(2) : 'Result: ' + d);
        LoadDocHome();
    });
});

// Procedure remarks, advice and the outside-test remark of a row.
$(document).on('click', '.btnproremarks', function () {
    Ctl('txtprocedure').val($(this).attr('data-nametest'));
    Ctl('txtproremarks').val($(this).attr('data-remarks'));
    $('#divProcedureRemarks').show();
});
$(document).on('click', '.btnadvice', function () {
    Ctl('txtprocdure').val($(this).attr('data-nametest'));
    Ctl('txtremarks').val($(this).attr('data-advice'));
    $('#divAdvice').show();
});
$(document).on('click', '#outSideTest', function () {
    $(this).next().toggle().find('label').text($(this).closest('tr').attr('data-remark'));
});

// Provisional and Double Verification are one mode at a time: Provisional only while Double Verification is off (or absent).
function SetProvisional() {
    var dblVeri = Checked('chkDoubleVeri') == 'Y';
    Ctl('chkProresult').prop('disabled', dblVeri);
    if (dblVeri) Ctl('chkProresult').prop('checked', false);
}
$(document).on('change', '[id$=_chkDoubleVeri]', SetProvisional);

// LabResultLoadHomeFormat 2: the results wait for a search. After a partial postback the Provisional box is set again.
$(function () {
    SetProvisional();
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(SetProvisional);
    if (LoadParam != '2') LoadDocHome();
    else $('#divResult').text('Type a bill, patient ID or sample and search.');
});
