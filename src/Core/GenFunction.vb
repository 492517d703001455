Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Common page helpers: sign-in check, date text, error log and client scripts.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Sends the browser to the sign-in page named in Web.config when the session has no
        ''' store counter. The redirect ends the request, so the rest of the caller does not run.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("StoreCounter") Is Nothing Then
                context.Response.Redirect(ConfigurationManager.AppSettings("LoginUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        Public Function GetDateString(ByVal value As DateTime, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Appends a time-stamped entry with the message and the exception to the log file
        ''' named in Web.config.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception)
            Dim path As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
            File.AppendAllText(path, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Registers a script that runs after a full load and after every partial postback.
        ''' Each call gets its own key, so several scripts can run in one request.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String)
            ScriptManager.RegisterStartupScript(page, page.GetType(), Guid.NewGuid().ToString(), script, True)
        End Sub

    End Class

End Namespace
