Namespace Cylaza.Mediware.CAS.Domain
    Public Class ClassDbFunctions
        ''' <summary>
        ''' Exact parse in the given format; blank or bad text gives False and leaves no exception.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef dte As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(Trim(text), format, CultureInfo.InvariantCulture, DateTimeStyles.None, dte)
        End Function

        Public Function GetDateString(ByVal dte As Date, ByVal format As String) As String
            Return New GenFunction().GetDateString(dte, format)
        End Function

        ''' <summary>
        ''' Runs a parameterised query on the LabDb connection string and returns its rows.
        ''' </summary>
        Public Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
                Using cmd As New NpgsqlCommand(sql, con)
                    cmd.Parameters.AddRange(parameters)
                    Using da As New NpgsqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function
    End Class
End Namespace
