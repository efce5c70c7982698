''' <summary>
''' Puts the tests' own rows in the database. Each test works under its own head office or module
''' code, so tests never see each other's rows.
''' </summary>
Module Db
    Function NewCode() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    Sub Exec(sql As String, ParamArray parameters() As NpgsqlParameter)
        Using con As New NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            con.Open()
            Using cmd As New NpgsqlCommand(sql, con)
                cmd.Parameters.AddRange(parameters)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>A new head office whose lab back-days parameter is the days given.</summary>
    Function BackDays(days As Integer) As String
        Dim ho As String = NewCode()
        Exec("INSERT INTO lab_parameter (ho_code, back_days) VALUES (@ho, @days)", New NpgsqlParameter("ho", ho), New NpgsqlParameter("days", days))
        Return ho
    End Function

    Sub AddGroup(pg As String, desc As String, moduleCode As String)
        Exec("INSERT INTO procedure_group (pg_code, pgc_desc, module) VALUES (@pg, @desc, @module)",
             New NpgsqlParameter("pg", pg), New NpgsqlParameter("desc", desc), New NpgsqlParameter("module", moduleCode))
    End Sub

    ''' <summary>Adds one work-list test of outlet OUT1; columnValues alternate column name and value.</summary>
    Sub AddTest(ho As String, day As Date, worklistNo As String, ParamArray columnValues() As Object)
        Dim cols As String = "ho_code, outlet_code, worklist_date, tsc_worklistno"
        Dim vals As String = "@ho, 'OUT1', @day, @wl"
        Dim parameters As New List(Of NpgsqlParameter) From {New NpgsqlParameter("ho", ho), New NpgsqlParameter("day", NpgsqlTypes.NpgsqlDbType.Date) With {.Value = day}, New NpgsqlParameter("wl", worklistNo)}
        For i As Integer = 0 To columnValues.Length - 1 Step 2
            cols &= ", " & columnValues(i).ToString()
            vals &= ", @p" & i
            parameters.Add(New NpgsqlParameter("p" & i, columnValues(i + 1)))
        Next
        Exec("INSERT INTO lab_worklist_test (" & cols & ") VALUES (" & vals & ")", parameters.ToArray())
    End Sub
End Module
