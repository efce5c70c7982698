''' <summary>
''' The page's data access and helpers, through the real classes against the real database.
''' </summary>
Public Class DataTests
    ''' <summary>
    ''' Day1 and Day3 are two days apart, so the range that Filtered asks for covers three calendar
    ''' days, and the BETWEEN in GetLabResultStatusList keeps both end days.
    ''' </summary>
    Private ReadOnly Day1 As New Date(2026, 3, 10)
    Private ReadOnly Day3 As New Date(2026, 3, 12)

    ''' <summary>The work list and sample numbers listed for Day1..Day3, as "WL/SN" joined by commas.</summary>
    Private Function Listed(dt As DataTable) As String
        ' Putting the sample number after a slash keeps rows that share a work list number apart,
        ' so "W1/S1,W1/S9" also shows their order within the work list.
        Return String.Join(",", dt.Rows.Cast(Of DataRow)().Select(Function(r) r("tsc_worklistno").ToString() & "/" & r("smc_slno").ToString()))
    End Function

    ''' <summary>
    ''' statusDate is passed as "W", which the query ignores. Every search text is empty, and
    ''' position of an empty string is 1 in PostgreSQL, so those tests pass for every row and only
    ''' the five filters named here narrow the list.
    ''' </summary>
    Private Function Filtered(ho As String, Optional workGroup As String = "", Optional ipOpType As String = "", Optional resultType As String = "",
                              Optional nsCodes As String = "", Optional patientType As String = "") As String
        Return Listed(New LabResultBLL().GetLabResultStatusList(ho, "OUT1", Day1, Day3, workGroup, ipOpType, resultType, "W", nsCodes, patientType, "", "", "", "", "", "", ""))
    End Function

    <Fact>
    Public Sub BackDaysAreTheHeadOfficesParameterOrZero()
        ' A fresh code from NewCode has no lab_parameter row, so the second call gets no rows and
        ' returns 0.
        Dim ho As String = BackDays(7)
        Dim bll As New LabResultBLL
        Assert.Equal(7, bll.GetLabBackdaysParameter(ho))
        Assert.Equal(0, bll.GetLabBackdaysParameter(NewCode()))
    End Sub

    <Fact>
    Public Sub ProcedureGroupsAreThoseOfTheModule()
        ' The codes lambda keeps only codes that start with g. Groups that other tests add to
        ' procedure_group therefore cannot change the expected arrays.
        Dim m1 As String = NewCode(), m2 As String = NewCode(), g As String = NewCode().Substring(0, 8)
        AddGroup(g & "1", "Blood", m1)
        AddGroup(g & "2", "Urine", m1)
        AddGroup(g & "3", "Stool", m2)
        Dim bll As New LabResultBLL
        Dim codes = Function(dt As DataTable) dt.Rows.Cast(Of DataRow)().Select(Function(r) r("PG_CODE").ToString()).Where(Function(c) c.StartsWith(g)).OrderBy(Function(c) c).ToArray()
        Assert.Equal({g & "1", g & "2"}, codes(bll.GetProcedureGroups(m1, "")))
        ' A non-empty group code narrows the result to that one row, so only its description comes
        ' back.
        Assert.Equal({"Urine"}, bll.GetProcedureGroups(m1, g & "2").Rows.Cast(Of DataRow)().Select(Function(r) r("PGC_DESC").ToString()).ToArray())
        ' Nothing becomes "" through the & "" in GetProcedureGroups, so the module test is dropped
        ' and the groups of both modules come back.
        Assert.Equal({g & "1", g & "2", g & "3"}, codes(bll.GetProcedureGroups(Nothing, "")))
    End Sub

    <Fact>
    Public Sub StatusListTakesBothEndsOfTheRangeInWorkListAndSampleOrder()
        Dim ho As String = NewCode()
        ' W0, one day before the range, and W4, one day after it, stay out. W1/S9 is inserted
        ' first and on the earlier day, yet it follows W1/S1 because the list sorts by work list
        ' and then by sample number.
        AddTest(ho, Day1.AddDays(-1), "W0", "smc_slno", "S0")
        AddTest(ho, Day3, "W2", "smc_slno", "S2")
        AddTest(ho, Day1, "W1", "smc_slno", "S9")
        AddTest(ho, Day1.AddDays(1), "W1", "smc_slno", "S1")
        AddTest(ho, Day3.AddDays(1), "W4", "smc_slno", "S4")
        ' AddTest always writes outlet OUT1, so W3 is inserted directly under OUT2. It has the
        ' same head office and day as W1, so only its outlet keeps it out.
        Exec("INSERT INTO lab_worklist_test (ho_code, outlet_code, worklist_date, tsc_worklistno, smc_slno) VALUES (@ho, 'OUT2', @day, 'W3', 'S3')",
             New NpgsqlParameter("ho", ho), New NpgsqlParameter("day", NpgsqlTypes.NpgsqlDbType.Date) With {.Value = Day1})
        Assert.Equal("W1/S1,W1/S9,W2/S2", Filtered(ho))
    End Sub

    <Fact>
    Public Sub StatusListFiltersOnlyOnTheFiltersGiven()
        Dim ho As String = NewCode()
        ' A has neither flag, so the CASE gives RP. B has entered only, so it gives VP. C's
        ' lowercase "y" still reads as set after upper(trim()), so with checked it gives VD.
        AddTest(ho, Day1, "A", "smc_slno", "1", "workgroup_code", "WG1", "bmc_ipop", "O", "tsc_entered", "N", "tsc_checked", "N", "pg_code", "PG1", "patient_type", "PT1")
        AddTest(ho, Day1, "B", "smc_slno", "1", "workgroup_code", "WG2", "bmc_ipop", "I", "tsc_entered", "Y", "tsc_checked", "N", "pg_code", "PG2", "patient_type", "PT2")
        AddTest(ho, Day1, "C", "smc_slno", "1", "workgroup_code", "WG2", "bmc_ipop", "I", "tsc_entered", "y", "tsc_checked", "Y", "pg_code", "PG3", "patient_type", "PT2")
        ' Checked without entered has no status: none of RP, VP and VD takes it.
        AddTest(ho, Day1, "D", "smc_slno", "1", "bmc_ipop", "O", "tsc_checked", "Y", "pg_code", "PG3")
        Assert.Equal("A/1,B/1,C/1,D/1", Filtered(ho))
        ' D has no workgroup_code, so it fails every non-empty workgroup filter.
        Assert.Equal("A/1", Filtered(ho, workGroup:="WG1"))
        ' bmc_ipop and the filter are both upper-cased before they are compared, so "I" matches
        ' only B and C.
        Assert.Equal("B/1,C/1", Filtered(ho, ipOpType:="I"))
        Assert.Equal("A/1,D/1", Filtered(ho, ipOpType:="O"))
        ' For D the CASE yields NULL, and a comparison with NULL is never true, so D is missing
        ' from all three status lists.
        Assert.Equal("A/1", Filtered(ho, resultType:="RP"))
        Assert.Equal("B/1", Filtered(ho, resultType:="VP"))
        Assert.Equal("C/1", Filtered(ho, resultType:="VD"))
        ' "PG1, PG3" is split on the comma and each part trimmed, giving {PG1, PG3}. C and D share
        ' PG3, so both are listed.
        Assert.Equal("A/1,C/1,D/1", Filtered(ho, nsCodes:="PG1, PG3"))
        ' D has no patient_type, so it is left out along with A.
        Assert.Equal("B/1,C/1", Filtered(ho, patientType:="PT2"))
    End Sub

    <Fact>
    Public Sub EachSearchIsACaseInsensitiveContains()
        Dim ho As String = NewCode()
        AddTest(ho, Day1, "WL-Alpha", "smc_slno", "S100", "ptc_name", "John Smith", "pdc_desc", "Haemoglobin", "bm_no", "B77", "ip_no", "IP9", "pt_no", "P5")
        AddTest(ho, Day1, "WL-Beta", "smc_slno", "S200", "ptc_name", "Mary Jones", "pdc_desc", "Glucose", "bm_no", "B88", "ip_no", "IP8", "pt_no", "P6")
        Dim bll As New LabResultBLL
        ' search fills only the i-th of the seven search arguments, in the order work list,
        ' sample, patient name, test, bill, IP number, patient number.
        Dim search = Function(i As Integer, text As String)
                         Dim s() As String = {"", "", "", "", "", "", ""}
                         s(i) = text
                         Return Listed(bll.GetLabResultStatusList(ho, "OUT1", Day1, Day3, "", "", "", "W", "", "", s(0), s(1), s(2), s(3), s(4), s(5), s(6)))
                     End Function
        ' Each text matches its column in the Alpha row only, in a different case or as a part.
        ' For example, "s1" is in "S100" but not in "S200", and "b7" is in "B77" but not in "B88".
        Dim texts() As String = {"alp", "s1", "SMITH", "globin", "b7", "ip9", "p5"}
        For i As Integer = 0 To texts.Length - 1
            Assert.Equal("WL-Alpha/S100", search(i, texts(i)))
        Next
        ' An empty table joins to an empty string.
        Assert.Equal("", search(2, "nobody"))
    End Sub

    <Fact>
    Public Sub ConvertToDateParsesOnlyTheExactFormat()
        Dim objDB As New ClassDbFunctions
        Dim dte As Date
        Assert.True(objDB.ConvertToDate("05/03/2026", dte, "dd/MM/yyyy"))
        Assert.Equal(New Date(2026, 3, 5), dte)
        ' The blank text still fails after Trim, the second names a day that February lacks, the
        ' third uses another layout, and the last has one-digit parts and trailing text.
        For Each bad In {"", "31/02/2026", "2026-03-05", "5/3/26x"}
            Assert.False(objDB.ConvertToDate(bad, dte, "dd/MM/yyyy"))
        Next
    End Sub

    <Fact>
    Public Sub AddToLogFileAppendsTheEntry()
        Dim marker As String = NewCode()
        Try
            ' Throwing and catching the exception gives it a stack trace, and the log then writes
            ' its full type name before the message.
            Throw New InvalidOperationException("broken " & marker)
        Catch ex As Exception
            Call New GenFunction().AddToLogFile("Method : Test " & marker, ex, "first " & marker, "")
        End Try
        ' The test reads App_Data\Logs under its own base folder, so it passes only when the
        ' LogFolder setting in its configuration names that folder. The marker stops older entries
        ' from meeting the assertions.
        Dim logs As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "Logs")
        Dim text As String = String.Join("", Directory.GetFiles(logs).Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("Method : Test " & marker, text)
        Assert.Contains("System.InvalidOperationException: broken " & marker, text)
        Assert.Contains("first " & marker, text)
    End Sub
End Class
