// The functions that WorkListStatusFromLeftMenu.aspx and its code-behind call. The code-behind's
// blocks run at the top of the form on a full load, before the controls below it exist, so each
// function that touches a control waits for the document.

var rowsPerPage = 20;

function ShowError(title, message) {
    alert(title + '\n\n' + message);
}

// Opens the date picker on the box; the page parses only dd/mm/yyyy ('ddmmyyyy'), so a picked
// day is written in that form.
function NewCal(id, format) {
    $('#' + id).datetimepicker({ timepicker: false, format: 'd/m/Y', closeOnDateSelect: true }).datetimepicker('show');
}

function showhidedivSlidepanel(id) {
    $('#' + id).toggle();
}

// Shows one page of the list's rows (the hidden header row aside), with a link for each page
// under the list.
function SetPagination() {
    $(function () {
        var rows = $('#tblResultStatus tr').filter(function () { return $(this).children('td').length > 0; });
        var pages = Math.ceil(rows.length / rowsPerPage);
        $('#divPagination').remove();
        if (pages < 2) return;
        var links = $('<div id="divPagination"></div>').insertAfter('#DivSrchRslts');
        var show = function (page) {
            rows.hide().slice((page - 1) * rowsPerPage, page * rowsPerPage).show();
            links.children('a').removeClass('Active').eq(page - 1).addClass('Active');
        };
        for (var page = 1; page <= pages; page++) {
            $('<a href="#" style="margin-right: 6px;"></a>').text(page).appendTo(links).click(function () {
                show(Number($(this).text()));
                return false;
            });
        }
        show(1);
    });
}

// Marks the filter button of that type as active; "" is ALL.
function FixActive(buttons, type) {
    $(function () {
        $(buttons).removeClass('Active').filter(function () { return $(this).attr('data-type') === type; }).addClass('Active');
    });
}

function FixActiveForIPOPALL(type) {
    FixActive('.IPOPType', type);
}

function FixActiveForStatus(type) {
    FixActive('.ResultType', type);
}

function ResetCombo(value) {
    $(function () {
        $('#hdnStatusDate').val(value);
    });
}

// The handlers go on the document, so they also serve the controls that a partial postback puts in.
$(document).on('click', '.IPOPType, .ResultType', function () {
    $($(this).hasClass('IPOPType') ? '#hdnIPOPtype' : '#hdnResultType').val($(this).attr('data-type'));
    __doPostBack('BTNshow', '');
});

// txtWorkGroup and txtPatientType: the text typed is the filter.
$(document).on('input', '.clsDictList', function () {
    var name = this.id.replace('txt', '');
    $('#hdn' + name + ', #hdnSTR' + name).val(this.value);
});

// The procedure-group picker that FillProcedures builds.
$(document).on('click', '#ChkAll', function () {
    $('#divNurseStationSel li input').prop('checked', this.checked);
});
$(document).on('click', '#btnNurseOk', function () {
    var codes = $('#divNurseStationSel li').filter(function () { return $(this).find('input').prop('checked'); });
    $('#hdnNSCode').val(codes.map(function () { return $(this).attr('data-Nscode'); }).get().join(','));
    __doPostBack('BTNshow', '');
});
$(document).on('click', '#btnNurseClose, #imgNurseClose', function () {
    $('#divNurseStationSel').hide();
});
