' Builds a lab result status list for a date range and renders it as a server-side table, with a
' popup for picking procedure groups and client scripts that sync the page's filter buttons. On
' the first load, LoadDates fills the default date range, generateResultTable queries LabResultBLL
' and builds the table, and FillProcedures builds the procedure-group popup. The hidden fields
' (IP/OP type, result type, date status, work group, patient type and the hdnNSCode
' procedure-group codes) are the shared filter state that every query reads. The button handlers
' reset or change that state and then call generateResultTable again. Each handler logs its
' exceptions to a file and does not rethrow them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Drawing
Imports System.Web.HttpContext
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain

Partial Public Class LabResult_WorkListStatusFromLeftMenu
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper used for the session check, writing the log file and formatting dates.
    ''' </summary>
    Dim objGenFun As New GenFunction

    ''' <summary>
    ''' Data access used for the status list, the procedure groups and the back-days parameter that
    ''' sets the default date range.
    ''' </summary>
    Dim _LabRBLL As New LabResultBLL
    ''' <summary>
    ''' Starts with the session check, so every request, postback or not, goes through it before any
    ''' data is read.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        objGenFun.CheckSession()
        ' The initial build runs only on the first GET, and the order matters. LoadDates must fill
        ' the date boxes first, because generateResultTable exits with an error when either box is
        ' blank.
        If Not Page.IsPostBack Then
            LoadDates()
            generateResultTable()
            RunScript("SetPagination();", True)
            ' The popup is built only while no procedure-group codes are held. With hdnNSCode
            ' empty, FillProcedures marks every group as checked.
            If Len(hdnNSCode.Value) = 0 Then
                FillProcedures()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each optional search argument defaults to an empty string and is passed straight to
    ''' GetLabResultStatusList together with the hidden-field filters. Calls with no arguments list
    ''' the whole date range.
    ''' </summary>
    Public Sub generateResultTable(Optional ByVal srchWorklistNo As String = "", _
                                    Optional ByVal srchSampleNo As String = "", _
                                    Optional ByVal srchpatientName As String = "", _
                                    Optional ByVal srchTest As String = "", _
                                    Optional ByVal srchBillNo As String = "", _
                                    Optional ByVal srchIPNo As String = "")
        Try
            Dim objDB As New ClassDbFunctions
            ' A blank date clears any list already shown and stops. Or evaluates both sides, which
            ' is harmless here.
            If (txtFromDate.Value.Trim() = "") Or (txtToDate.Value.Trim() = "") Then 'Check for blank dates
                showThisMessageAsError("Date range cannot be blank!")
                PLHlist.Controls.Clear()
                Exit Sub
            End If

            ' Trimmed copies of the three selections are kept so they can be written back and sent
            ' to the client scripts at the end.
            Dim CurrentIPOPType As String = hdnIPOPtype.Value.Trim
            Dim CurrentResultType As String = hdnResultType.Value.Trim
            Dim CurrentDateStatus As String = hdnStatusDate.Value.Trim
            Dim strFromDate As String = ""
            Dim strTodate As String = ""
            strFromDate = txtFromDate.Value.Trim()
            strTodate = txtToDate.Value.Trim()
            Dim idteFromDate As Date = Nothing
            Dim idteTodate As Date = Nothing
            ' Dates must parse as dd/MM/yyyy. A False return shows a warning and leaves without
            ' querying.
            If (objDB.ConvertToDate(strFromDate, idteFromDate, "dd/MM/yyyy") = False) Then
                showThisMessageAsError("From Date Not Valid!")
                Exit Sub
            End If
            If (objDB.ConvertToDate(strTodate, idteTodate, "dd/MM/yyyy") = False) Then
                showThisMessageAsError("To Date Not Valid!")
                Exit Sub
            End If

            Dim dt As New DataTable
            ' The query is scoped by the session's HoCode and OutletCode and filtered by the
            ' hidden fields, so those fields must hold the current selections before this call.
            dt = _LabRBLL.GetLabResultStatusList(Session("HoCode"), Session("OutletCode"), idteFromDate, idteTodate, hdnWorkGroup.Value.Trim(), hdnIPOPtype.Value.Trim(), hdnResultType.Value.Trim(), hdnStatusDate.Value.Trim(), hdnNSCode.Value.Trim(), hdnPatientType.Value.Trim(), srchWorklistNo, srchSampleNo, srchpatientName, srchTest, srchBillNo, srchIPNo, "")
            ' An empty result skips the table and shows the no-data cell instead.
            If dt.Rows.Count > 0 Then
                Dim intCount As Integer = 0
                Dim OPIP As String = ""
                Dim statusDiv As String = ""
                Dim LabResultStatusTbl As New Table

                ' These values go into Attributes rather than typed properties, so they are
                ' rendered exactly as written on the table tag.
                LabResultStatusTbl.Attributes.Add("border", "0")
                LabResultStatusTbl.Attributes.Add("Width", "100%")
                LabResultStatusTbl.Attributes.Add("CellPadding", "0")
                LabResultStatusTbl.Attributes.Add("CellSpacing", "0")
                LabResultStatusTbl.Attributes.Add("class", "CommonTable")
                LabResultStatusTbl.Style.Add("padding", "0px")
                LabResultStatusTbl.Style.Add("margin-top", "0px")
                LabResultStatusTbl.ID = "tblResultStatus"
                'Generate Header Row
                Dim ResultStatusHeadRow As New TableHeaderRow
                ' Marks the row as a thead section. The widths below are meant to match the ones
                ' given to each body cell.
                ResultStatusHeadRow.TableSection = TableRowSection.TableHeader
                Dim ResultStatusHeadercell As New TableHeaderCell

                ResultStatusHeadercell.Text = "Sl#"
                ResultStatusHeadercell.Style.Add("Width", "2.5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Work List#"
                ResultStatusHeadercell.Style.Add("Width", "5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Clinic"
                ResultStatusHeadercell.Style.Add("Width", "3.5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)


                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Sample#"
                ResultStatusHeadercell.Style.Add("Width", "6.5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Collected Date"
                ResultStatusHeadercell.Style.Add("Width", "10.5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Patient#"
                ResultStatusHeadercell.Style.Add("Width", "6%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Name"
                ResultStatusHeadercell.Style.Add("width", "10%")
                ResultStatusHeadercell.Style.Add("word-wrap", "break-word")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Test"
                ResultStatusHeadercell.Style.Add("Width", "22%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Result"
                ResultStatusHeadercell.Style.Add("Width", "10.5%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Bill#"
                ResultStatusHeadercell.Style.Add("Width", "3.4%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Bill Date"
                ResultStatusHeadercell.Style.Add("Width", "10%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "IP#"
                ResultStatusHeadercell.Style.Add("Width", "6%")
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ResultStatusHeadercell = New TableHeaderCell
                ResultStatusHeadercell.Text = "Status"
                ResultStatusHeadRow.Cells.Add(ResultStatusHeadercell)

                ' The header row is still rendered, with the same columns as the body, but it is
                ' hidden by inline display:none.
                ResultStatusHeadRow.Style.Add("display", "none")
                LabResultStatusTbl.Controls.Add(ResultStatusHeadRow)
                Dim bodyRow As TableRow
                Dim cell As TableCell
                ' One body row per data row, with 13 cells in the same order as the headers.
                ' intCount gives a serial number starting at 1.
                For Each dr As DataRow In dt.Rows
                    intCount = intCount + 1
                    bodyRow = New TableRow
                    bodyRow.TableSection = TableRowSection.TableBody

                    cell = New TableCell
                    cell.Text = intCount.ToString()
                    cell.Style.Add("Width", "2.5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell

                    ' TableCell.Text is written out without encoding, so every text value from the
                    ' database is HTML-encoded. DBNull becomes an empty cell.
                    If Not IsDBNull(dr("tsc_worklistno")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("tsc_worklistno").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("MHC_ALIAS")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("MHC_ALIAS").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "3.5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("smc_slno")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("smc_slno").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "6.5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("BMD_COLL")) Then
                        ' Collection date is shown as dd/MM/yyyy hh:mm tt. It comes from a
                        ' converted Date, so it is not HTML-encoded.
                        cell.Text = objDB.GetDateString(CDate(dr("BMD_COLL")), "dd/MM/yyyy hh:mm tt")
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "10.5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("pt_no")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("pt_no").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "6%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    ' Names longer than 15 characters are cut. For example, a 20-character name
                    ' shows its first 15 characters, trimmed, followed by "...", and the full name
                    ' is put in the title attribute as a tooltip.
                    cell.Style.Add("padding-right", "5px")
                    If Not IsDBNull(dr("ptc_name")) Then
                        Dim ptName As String = dr("ptc_name").ToString()
                        cell.Text = HttpUtility.HtmlEncode(ptName)
                        If Len(ptName) > 15 Then
                            cell.Text = HttpUtility.HtmlEncode(Left(ptName, 15).Trim()) & "..."
                            cell.Attributes.Add("title", dr("ptc_name").ToString())
                        End If

                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "10%")
                    cell.Style.Add("word-wrap", "break-word")
                    cell.Style.Add("word-break", "break-all")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("pdc_desc")) Then
                        Dim pdDesc As String = dr("pdc_desc").ToString()
                        cell.Text = HttpUtility.HtmlEncode(pdDesc)
                        ' Test descriptions use the same truncation, but at 20 characters.
                        If Len(pdDesc) > 20 Then
                            cell.Text = HttpUtility.HtmlEncode(Left(pdDesc, 20).Trim()) & "..."
                            cell.Attributes.Add("title", dr("pdc_desc").ToString())
                        End If
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "22%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("result")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("result").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "10.5%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("bm_no")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("bm_no").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "3.4%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("bmd_date")) Then
                        ' Bill date uses the same format as the collection date.
                        cell.Text = objDB.GetDateString(CDate(dr("bmd_date")), "dd/MM/yyyy hh:mm tt")
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "10%")
                    bodyRow.Cells.Add(cell)

                    cell = New TableCell
                    If Not IsDBNull(dr("ip_no")) Then
                        cell.Text = HttpUtility.HtmlEncode(dr("ip_no").ToString())
                    Else
                        cell.Text = ""
                    End If
                    cell.Style.Add("Width", "6%")
                    bodyRow.Cells.Add(cell)

                    ' Reset for each row. Only "O" or "I", compared after trimming and
                    ' upper-casing, produce a badge; any other value leaves the badge empty.
                    OPIP = ""
                    If Not IsDBNull(dr("BMC_IPOP")) Then
                        If dr("BMC_IPOP").ToString().Trim().ToUpper() = "O" Then
                            OPIP = "<div title='Out Patient' class='OP Legend LGShadow'>OP</div>"
                        ElseIf dr("BMC_IPOP").ToString().Trim().ToUpper() = "I" Then
                            OPIP = "<div title='In Patient' style='width:18px;' class='IP Legend LGShadow'>IP</div>"
                        End If
                    End If
                    Dim blnEntered As Boolean = False
                    Dim blnVerified As Boolean = False
                    Dim strStatus As String = ""
                    Dim strStatusName As String = ""
                    Dim StrColor As String = ""
                    ' A flag counts as set only when it is "Y" after trimming and upper-casing.
                    ' Null or any other value counts as not set.
                    If Not IsDBNull(dr("TSC_ENTERED")) Then
                        If dr("TSC_ENTERED").ToString().Trim().ToUpper() = "Y" Then
                            blnEntered = True
                        End If
                    End If
                    If Not IsDBNull(dr("TSC_CHECKED")) Then
                        If dr("TSC_CHECKED").ToString().Trim().ToUpper() = "Y" Then
                            blnVerified = True
                        End If
                    End If

                    ' Not entered and not verified gives RP. Entered but not verified gives VP.
                    ' Both set gives VD. Verified without entered matches no branch, so that row
                    ' shows only the IP/OP badge.
                    If (blnEntered = False And blnVerified = False) Then
                        strStatus = "RP"
                        strStatusName = "Result Pending"
                        ' VB's RGB packs red in the low byte, which is the Win32 colour layout, so
                        ' FromWin32 gives back the same colour and ToHtml turns it into a CSS
                        ' colour string.
                        StrColor = ColorTranslator.ToHtml(ColorTranslator.FromWin32(RGB(209, 0, 139)))
                    ElseIf (blnEntered = True And blnVerified = False) Then
                        strStatus = "VP"
                        strStatusName = "Verification Pending"
                        StrColor = ColorTranslator.ToHtml(ColorTranslator.FromWin32(RGB(5, 148, 204)))
                    ElseIf (blnEntered = True And blnVerified = True) Then
                        strStatus = "VD"
                        strStatusName = "Verified"
                        StrColor = ColorTranslator.ToHtml(ColorTranslator.FromWin32(RGB(255, 255, 255)))
                    End If

                    statusDiv = ""
                    ' The status badge is built only when one of the branches above set both a
                    ' code and a name.
                    If (Len(strStatus) > 0 And Len(strStatusName) > 0) Then
                        statusDiv = "<div style='background-color:" & StrColor & ";' title='" & strStatusName & "' class='Reserved Legend LGShadow'>" & strStatus & "</div>"
                    End If

                    ' The last cell holds the two badges as LiteralControls, so their HTML is
                    ' emitted as is. Both are built only from fixed strings in this method.
                    cell = New TableCell
                    Dim literal As LiteralControl = New LiteralControl()
                    literal.Text = OPIP
                    cell.Controls.Add(literal)
                    literal = New LiteralControl()
                    literal.Text = statusDiv
                    cell.Controls.Add(literal)
                    bodyRow.Cells.Add(cell)
                    LabResultStatusTbl.Controls.Add(bodyRow)
                Next
                ' The table is added to the placeholder on every build. Dynamic controls are not
                ' kept across postbacks, which is why every handler rebuilds it.
                PLHlist.Controls.Add(LabResultStatusTbl)
                THCwrap.Style.Add("white-space", "pre-wrap")
                TDnoData.Visible = False
                RunScript("SetPagination();", True)
            Else
                PLHlist.Controls.Clear()
                TDnoData.Visible = True
            End If
            ' Writes the trimmed selections back to the hidden fields.
            hdnIPOPtype.Value = CurrentIPOPType
            hdnResultType.Value = CurrentResultType
            ' Sends the current selections to client functions so the filter buttons and date
            ' combo show them. Each value is JavaScript-encoded because it sits inside a quoted
            ' literal.
            RunScript("FixActiveForIPOPALL('" & HttpUtility.JavaScriptStringEncode(CurrentIPOPType) & "');")
            RunScript("FixActiveForStatus('" & HttpUtility.JavaScriptStringEncode(CurrentResultType) & "');")
            RunScript("ResetCombo('" & HttpUtility.JavaScriptStringEncode(CurrentDateStatus) & "');")
        Catch ex As Exception
            ' The exception is logged with the method name and the request URL and then dropped,
            ' so the page still renders with whatever was built before the failure.
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' When addScriptTag is True, the script is wrapped in a jQuery document-ready handler. The
    ''' final True of the registration asks ScriptManager to add the script tags.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' ScriptManager ignores a second block with the same type and key. The key combines the
        ' current time to the second with a value from Rnd, so several blocks registered in the
        ' same request get different keys.
        ScriptManager.RegisterClientScriptBlock(Me, [GetType](), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub
    ''' <summary>
    ''' Shows the message through the client ShowError function with the title 'Warning'. When
    ''' showFlag is False, nothing is registered.
    ''' </summary>
    Public Sub showThisMessageAsError(Optional ByVal errorMsg As String = "Error ....", Optional ByVal showFlag As Boolean = True)
        Try
            If showFlag Then
                RunScript("ShowError('Warning','" & HttpUtility.JavaScriptStringEncode(errorMsg) & "');")
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Lists the full date range with no search text, then empties the search boxes so they match
    ''' what is shown.
    ''' </summary>
    Protected Sub BTNshow_ServerClick(sender As Object, e As EventArgs) Handles BTNshow.ServerClick
        generateResultTable()
        srchClear()
        RunScript("SetPagination();", True)
    End Sub
    ''' <summary>
    ''' Builds the popup HTML as one string. A checkbox is checked, and its link marked Active, when
    ''' the group's code is found in hdnNSCode, or always when hdnNSCode is empty.
    ''' </summary>
    Public Sub FillProcedures()

        Try

            Dim dt As New DataTable
            Dim str As String = ""
            Dim chk As String = ""
            Dim classname As String = ""

            Dim intProcedureNo As Integer = 0


            ' Groups come from the Module request value. An empty result clears the popup and
            ' hides it on document ready.
            dt = _LabRBLL.GetProcedureGroups(Request("Module"), "")
            If dt.Rows.Count > 0 Then
                str = "<span style=""line-height: 10px;margin-top: 0px;width: 269px;margin-left: 0px;"" class='DocSelTitle'><input type='checkbox' id='ChkAll' runat='server' style='float: left;margin-right: 20px;margin-top: -1px;margin-left: 15px;'/>Change Procedure Groups</span> <img id='imgNurseClose' src='../Img/whiteclose.png' title='Close' class='BoxClose' style='background: rgb(100, 93, 93);width: 20px;height: 20px;margin-right: 6px;margin-top:-4px;opacity: 100;'><ul style='padding-top: 0px;'>"
                ' Select with an empty filter returns all rows, sorted ascending by description.
                For Each dr As DataRow In dt.Select("", "PGC_DESC")
                    If hdnNSCode.Value <> "" Then
                        ' Contains does a substring test on the stored code string, not a lookup
                        ' in a list.
                        If hdnNSCode.Value.Contains(dr("PG_CODE").ToString()) Then
                            classname = " class='Active' "
                            chk = " checked='checked' "
                        Else
                            classname = ""
                            chk = ""
                        End If
                    Else
                        classname = " class='Active' "
                        chk = " checked='checked' "
                    End If

                    ' Gives each checkbox an id from chkProcedure1 upward, in sorted order.
                    intProcedureNo = intProcedureNo + 1
                    ' The code goes into a data-Nscode attribute, and the description is trimmed,
                    ' converted to proper case and HTML-encoded for display.
                    str = str & "<li data-Nscode=""" & HttpUtility.HtmlEncode(dr("PG_CODE").ToString()) & """><a href='#' " & classname & "><input type='checkbox' " & chk & " id=chkProcedure" & intProcedureNo.ToString() & " style='float: left;margin-right: 19px;top: 3px;'/>" & HttpUtility.HtmlEncode(Trim(StrConv(Trim(dr("PGC_DESC").ToString()), VbStrConv.ProperCase))) & "</a></li>"
                Next
                str = str & "</ul>"
                str = str & "<input type='button' class='NewButton' id='btnNurseOk' value='Ok' runat='server' style='width: 55px;margin-left: 147px;margin-top: 5px;margin-bottom: 5px;'/>"
                str = str & "<input type='button' class='NewButton' id='btnNurseClose' value='Cancel' runat='server' style='width: 55px;margin-left: 4px' />"
                divNurseStationSel.InnerHtml = str
            Else
                divNurseStationSel.InnerHtml = ""
                RunScript("$('#divNurseStationSel').hide();", True)
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' The From date is today minus the configured number of back days, and the To date is today.
    ''' For example, a parameter of 7 makes From seven days before To. It also resets the
    ''' date-status selection to "W".
    ''' </summary>
    Public Sub LoadDates()
        Try

            Dim inbackdays As Integer
            inbackdays = _LabRBLL.GetLabBackdaysParameter(Session("HoCode"))
            ' Negated so that DateAdd moves backwards from today.
            inbackdays = inbackdays * -1

            txtFromDate.Value = objGenFun.GetDateString(DateAdd(DateInterval.Day, inbackdays, Now.Date), "dd/MM/yyyy")
            txtToDate.Value = objGenFun.GetDateString(Now.Date, "dd/MM/yyyy")
            hdnStatusDate.Value = "W"
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the dates and the patient-type and work-group filters, both their text boxes and
    ''' hidden values. LoadDates then refills the default range, so the query never runs with blank
    ''' dates. The procedure-group codes and search boxes are left as they are.
    ''' </summary>
    Protected Sub BTNClear_ServerClick(sender As Object, e As EventArgs) Handles BTNClear.ServerClick
        txtFromDate.Value = ""
        txtToDate.Value = ""
        txtPatientType.Value = ""
        hdnPatientType.Value = ""
        hdnSTRPatientType.Value = ""
        txtWorkGroup.Value = ""
        hdnWorkGroup.Value = ""
        hdnSTRWorkGroup.Value = ""
        LoadDates()
        generateResultTable()
        ' Sends the "W" date status set by LoadDates to the client combo.
        RunScript("ResetCombo('" & HttpUtility.JavaScriptStringEncode(hdnStatusDate.Value.Trim()) & "');")
        RunScript("SetPagination();", True)
    End Sub
    ''' <summary>
    ''' The only handler that passes the six search boxes, trimmed, to generateResultTable. They act
    ''' on top of the date range and the hidden-field filters.
    ''' </summary>
    Protected Sub btnSearchStatus_ServerClick(sender As Object, e As EventArgs) Handles btnSearchStatus.ServerClick
        Try
            generateResultTable(txtWorkListNo.Value.Trim(), txtSampleNo.Value.Trim(), txtPatientName.Value.Trim(), txtTestName.Value.Trim(), txtBillNo.Value.Trim(), txtIPNo.Value.Trim())
            RunScript("ResetCombo('" & HttpUtility.JavaScriptStringEncode(hdnStatusDate.Value.Trim()) & "');")
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the search boxes first, then lists again with no search text.
    ''' </summary>
    Protected Sub btnSearchClear_ServerClick(sender As Object, e As EventArgs) Handles btnSearchClear.ServerClick
        Try
            srchClear()
            generateResultTable()
            RunScript("SetPagination();", True)
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Empties only the six search boxes; the date range and hidden filters keep their values.
    ''' </summary>
    Public Sub srchClear()
        txtWorkListNo.Value = ""
        txtSampleNo.Value = ""
        txtPatientName.Value = ""
        txtTestName.Value = ""
        txtBillNo.Value = ""
        txtIPNo.Value = ""
    End Sub

End Class
