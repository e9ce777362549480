Namespace Cylaza.Mediware.CAS.Core
    ' The page's helpers: scripts for the browser, dates as text, the log file.
    Public Class GenFunction

        ' Registered with the ScriptManager, the browser runs the script after a full load and after a
        ' partial (UpdatePanel) postback alike; useClientScript registers it on a page without a ScriptManager.
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal useClientScript As Boolean)
            If useClientScript Then
                page.ClientScript.RegisterStartupScript(page.GetType(), script, script, True)
            Else
                ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
            End If
        End Sub

        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
        End Function

        ' True when text is a date in the format; result is then that date.
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, result)
        End Function

        ' Appends to the log file that web.config's LogFile setting names.
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userName As String, ByVal source As String)
            File.AppendAllText(HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile")),
                String.Join(" | ", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), userName, source, message, ex.ToString()) & Environment.NewLine)
        End Sub
    End Class
End Namespace
