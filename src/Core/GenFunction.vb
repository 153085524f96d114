Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Helpers shared by the pages: the session check, the error log, date parsing and the
    ''' caller's address.
    ''' </summary>
    Public Class GenFunction
        ''' <summary>
        ''' A request whose session has no signed-in user (no UserCode) is sent to the sign-in page.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx")
            End If
        End Sub

        ''' <summary>
        ''' Appends the message and the exception to the log file that the LogFile setting of
        ''' web.config names.
        ''' </summary>
        Public Sub AddToLogFile(sMessage As String, ex As Exception, sPageName As String, sUserCode As String)
            Dim sbLog As New StringBuilder
            sbLog.Append(DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")).Append(" ").Append(sMessage)
            If ex IsNot Nothing Then sbLog.AppendLine().Append(ex.ToString())
            sbLog.AppendLine()
            IO.File.AppendAllText(HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile")), sbLog.ToString())
        End Sub

        ''' <summary>
        ''' Reads sDate in exactly the format sFormat; says whether it could.
        ''' </summary>
        Public Function ConvertToDate(sDate As String, ByRef dteDate As DateTime, sFormat As String) As Boolean
            Return DateTime.TryParseExact(sDate, sFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dteDate)
        End Function

        Public Function GetClientIPAddress() As String
            Return HttpContext.Current.Request.UserHostAddress
        End Function
    End Class
End Namespace
