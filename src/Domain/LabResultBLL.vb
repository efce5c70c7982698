Namespace Cylaza.Mediware.CAS.Domain
    Public Class LabResultBLL
        Dim objDB As New ClassDbFunctions

        ''' <summary>
        ''' The lab's back-days parameter of the head office; 0 where none is set.
        ''' </summary>
        Public Function GetLabBackdaysParameter(ByVal hoCode As String) As Integer
            Dim dt As DataTable = objDB.GetDataTable("SELECT back_days FROM lab_parameter WHERE ho_code = @ho", New NpgsqlParameter("ho", hoCode & ""))
            If dt.Rows.Count = 0 Then Return 0
            Return CInt(dt.Rows(0)("back_days"))
        End Function

        ''' <summary>
        ''' The procedure groups of a module (all modules when empty), or only the one group when
        ''' groupCode is not empty.
        ''' </summary>
        Public Function GetProcedureGroups(ByVal moduleName As String, ByVal groupCode As String) As DataTable
            Return objDB.GetDataTable("SELECT pg_code, pgc_desc FROM procedure_group WHERE (@module = '' OR module = @module) AND (@pg = '' OR pg_code = @pg)",
                                      New NpgsqlParameter("module", moduleName & ""), New NpgsqlParameter("pg", groupCode & ""))
        End Function

        ''' <summary>
        ''' The tests of a head office and outlet whose work-list date lies in the range, both days
        ''' included. Each other argument filters only when not empty; the searches are
        ''' case-insensitive "contains". statusDate does not change the query.
        ''' </summary>
        Public Function GetLabResultStatusList(ByVal hoCode As String, ByVal outletCode As String, ByVal fromDate As Date, ByVal toDate As Date,
                                               ByVal workGroup As String, ByVal ipOpType As String, ByVal resultType As String, ByVal statusDate As String,
                                               ByVal nsCodes As String, ByVal patientType As String, ByVal worklistNo As String, ByVal sampleNo As String,
                                               ByVal patientName As String, ByVal test As String, ByVal billNo As String, ByVal ipNo As String,
                                               ByVal patientNo As String) As DataTable
            ' A flag is set only when its trimmed, upper-cased value is "Y", as the page reads it.
            Dim entered As String = "coalesce(upper(trim(tsc_entered)) = 'Y', false)"
            Dim checked As String = "coalesce(upper(trim(tsc_checked)) = 'Y', false)"
            Dim sql As String = "SELECT tsc_worklistno, mhc_alias, smc_slno, bmd_coll, pt_no, ptc_name, pdc_desc, result, bm_no, bmd_date, ip_no, bmc_ipop, tsc_entered, tsc_checked" &
                " FROM lab_worklist_test WHERE ho_code = @ho AND outlet_code = @outlet AND worklist_date BETWEEN @from::date AND @to::date" &
                " AND (@wg = '' OR workgroup_code = @wg) AND (@ipop = '' OR upper(trim(bmc_ipop)) = upper(@ipop))" &
                " AND (@rt = '' OR upper(@rt) = CASE WHEN " & entered & " AND " & checked & " THEN 'VD' WHEN " & entered & " THEN 'VP' WHEN NOT " & checked & " THEN 'RP' END)" &
                " AND (cardinality(@ns) = 0 OR pg_code = ANY(@ns)) AND (@pt = '' OR patient_type = @pt)" &
                " AND position(lower(@wl) in lower(coalesce(tsc_worklistno, ''))) > 0 AND position(lower(@sn) in lower(coalesce(smc_slno, ''))) > 0" &
                " AND position(lower(@name) in lower(coalesce(ptc_name, ''))) > 0 AND position(lower(@test) in lower(coalesce(pdc_desc, ''))) > 0" &
                " AND position(lower(@bill) in lower(coalesce(bm_no, ''))) > 0 AND position(lower(@ip) in lower(coalesce(ip_no, ''))) > 0" &
                " AND position(lower(@ptno) in lower(coalesce(pt_no, ''))) > 0" &
                " ORDER BY tsc_worklistno, smc_slno"
            Dim codes() As String = (nsCodes & "").Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) c.Trim()).ToArray()
            Return objDB.GetDataTable(sql, New NpgsqlParameter("ho", hoCode & ""), New NpgsqlParameter("outlet", outletCode & ""),
                                      New NpgsqlParameter("from", fromDate), New NpgsqlParameter("to", toDate),
                                      New NpgsqlParameter("wg", workGroup & ""), New NpgsqlParameter("ipop", ipOpType & ""),
                                      New NpgsqlParameter("rt", resultType & ""), New NpgsqlParameter("ns", codes),
                                      New NpgsqlParameter("pt", patientType & ""), New NpgsqlParameter("wl", worklistNo & ""),
                                      New NpgsqlParameter("sn", sampleNo & ""), New NpgsqlParameter("name", patientName & ""),
                                      New NpgsqlParameter("test", test & ""), New NpgsqlParameter("bill", billNo & ""),
                                      New NpgsqlParameter("ip", ipNo & ""), New NpgsqlParameter("ptno", patientNo & ""))
        End Function
    End Class
End Namespace
