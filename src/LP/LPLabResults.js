// The results page's client: Show lists what the page method getLabresults answers for the range and hospital;
// a row's Print fills the hidden fields and posts btnHdnPrint, which records the print and opens its preview.
function ShowResults() {
    PageMethods.getLabresults($('input[id*=txtFdate]').val(), $('input[id*=txtTdate]').val(), $('select[id*=ddlHospital]').val() || '', function (answer) {
        var results = JSON.parse(answer), rows = $('#tblResults tbody').empty();
        if (results.message) { ShowError('Error', results.message); return; }
        $.each(results, function (i, r) {
            var tr = $('<tr>').data('result', r).appendTo(rows);
            $.each([r.Billno, r.PATIENT_NAME, r.TEST_NAME, r.RESULT_DATE, r.RES_TYPE, r.PRINT_STAT == 'Y' ? 'Printed' : 'Not printed'], function (j, text) { $('<td>').text(text).appendTo(tr); });
            $('<td><a href="#" class="print">Print</a></td>').appendTo(tr);
        });
    }, function (err) { ShowError('Error', err.get_message()); });
}
$(document).on('click', 'input[id*=btnshow]', ShowResults);

// A row's Print: a result already printed prints again only where the user's hdnDupPrint is Y.
function PrintResult() {
    var r = $(this).closest('tr').data('result');
    if (r.PRINT_STAT == 'Y' && $('input[id*=hdnDupPrint]').val() != 'Y') { ShowError('Warning', 'This result is already printed'); return false; }
    var fields = { hidbmcslno: r.BMC_SLNO, hidbmccnt: r.BMC_CNT, hidbmno: r.Billno, hidpdcode: r.PD_CODE, hidpdsubcode: r.pdsubcode,
        hidpgcode: r.PG_CODE, hidreptype: r.PDC_REPTYPE, hidscanno: r.SCAN_NO, hidresulttype: r.RES_TYPE };
    $.each(fields, function (id, value) { $('input[id$=' + id + ']').val(value); });
    $('input[id*=btnHdnPrint]').click();
    return false;
}
$(document).on('click', '#tblResults a.print', PrintResult);
