Namespace Cylaza.Mediware.CAS.Domain
    Public Class GenFunction
        ''' <summary>
        ''' Without a head office code in the session the browser goes to the sign-in page, which
        ''' brings it back to this URL, and the request ends here.
        ''' </summary>
        Public Sub CheckSession()
            Dim ctx As HttpContext = HttpContext.Current
            If Convert.ToString(ctx.Session("HoCode")) = "" Then
                ctx.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(ctx.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' Appends one entry to the day's log file in the folder that the LogFolder setting names,
        ''' relative to the application's folder.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal s1 As String, ByVal s2 As String)
            Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("LogFolder"))
            Directory.CreateDirectory(folder)
            Dim entry As New System.Text.StringBuilder
            entry.AppendLine(GetDateString(Now, "dd/MM/yyyy HH:mm:ss") & " " & message)
            If ex IsNot Nothing Then
                entry.AppendLine(ex.GetType().FullName & ": " & ex.Message)
                entry.AppendLine(ex.StackTrace)
            End If
            If Not String.IsNullOrEmpty(s1) Then entry.AppendLine(s1)
            If Not String.IsNullOrEmpty(s2) Then entry.AppendLine(s2)
            File.AppendAllText(Path.Combine(folder, "Log" & GetDateString(Now, "yyyyMMdd") & ".txt"), entry.ToString())
        End Sub

        Public Function GetDateString(ByVal dte As Date, ByVal format As String) As String
            Return dte.ToString(format, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
