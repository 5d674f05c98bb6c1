Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Functions that the lab pages share.</summary>
    Public Class GenFunction
        ''' <summary>Sends a request with no user signed in to the sign-in page (setting SignInUrl), which brings the user back.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect(VirtualPathUtility.ToAbsolute(Configuration.ConfigurationManager.AppSettings("SignInUrl")) &
                                          "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Runs a script in the browser once the page is there, after a full postback and an async one alike;
        ''' afterReady waits for the document to be ready.</summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal afterReady As Boolean)
            If afterReady Then script = "$(function () { " & script & " });"
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        End Sub

        ''' <summary>Appends a line, and the exception if any, to the day's log file in the folder of the setting LogFolder.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal formName As String)
            Dim folder As String = IO.Path.Combine(HttpRuntime.AppDomainAppPath, Configuration.ConfigurationManager.AppSettings("LogFolder"))
            IO.Directory.CreateDirectory(folder)
            IO.File.AppendAllText(IO.Path.Combine(folder, "LabResult_" & Date.Now.ToString("yyyyMMdd") & ".log"),
                                  Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & userCode & " " & formName & " " & message & Environment.NewLine &
                                  If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
        End Sub

        ''' <summary>Reads a date written exactly in the format; False for any other text.</summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, result)
        End Function
    End Class
End Namespace
