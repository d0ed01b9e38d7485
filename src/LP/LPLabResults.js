// The results page's client: Show lists what the page method getLabresults answers for the range and hospital.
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
