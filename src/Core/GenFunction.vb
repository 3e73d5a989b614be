Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>Sends a browser without a signed-in user to the sign-in page.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Runs the script in the browser once the page, or the UpdatePanel's part of it, is rendered.</summary>
        ''' <remarks>The line end keeps Mono from joining the scripts of one response into one line.</remarks>
        ''' <param name="uniqueKey">True: a script of its own on every call (messages); False: a script given twice runs once.</param>
        Public Sub RunScript(page As Page, script As String, uniqueKey As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), If(uniqueKey, Guid.NewGuid().ToString(), script), script & Environment.NewLine, True)
        End Sub

        Public Function ConvertToDate(text As String, ByRef result As DateTime, format As String) As Boolean
            Return DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        ''' <summary>Appends a dated entry to the log file of the setting "LogFile".</summary>
        Public Sub AddToLogFile(message As String, ex As Exception, userCode As String, pageName As String)
            Dim path As String = HttpContext.Current.Server.MapPath(If(ConfigurationManager.AppSettings("LogFile"), "~/App_Data/Error.log"))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            IO.File.AppendAllText(path, Date.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & " " &
                                  userCode & " " & pageName & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub
    End Class
End Namespace
