Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>The page's shared helpers: sign-in check, client scripts, dates and the log file.</summary>
    Public Class GenFunction

        ''' <summary>Sends a request whose session has no UserCode to the sign-in address, with this page as ReturnUrl.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                Dim signIn As String = VirtualPathUtility.ToAbsolute(WebConfigurationManager.AppSettings("SignInUrl"))
                context.Response.Redirect(signIn & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Runs the script in the browser after a full or a partial postback. True runs it before the
        ''' page's controls are in place, False after them.</summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal beforeControls As Boolean)
            Dim key As String = Guid.NewGuid().ToString("N")
            If beforeControls Then
                ScriptManager.RegisterClientScriptBlock(page, page.GetType(), key, script, True)
            Else
                ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, True)
            End If
        End Sub

        ''' <summary>Appends a dated line to the log file in the folder web.config names.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal source As String, ByVal remarks As String)
            Dim folder As String = WebConfigurationManager.AppSettings("LogFolder")
            If folder.StartsWith("~") Then folder = HttpContext.Current.Server.MapPath(folder)
            Directory.CreateDirectory(folder)
            Dim line As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " | " & message &
                " | " & If(ex Is Nothing, "", ex.ToString().Replace(Environment.NewLine, " ")) & " | " & source & " | " & remarks
            File.AppendAllText(Path.Combine(folder, "CSSD.log"), line & Environment.NewLine)
        End Sub

        ''' <summary>Parses text in exactly the given format; False when it is not such a date.</summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
