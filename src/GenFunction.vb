''' <summary>Functions shared by the portal pages.</summary>
Public Class GenFunction

    ''' <summary>Sends a request whose session has no portal user to the portal login page, which sends it back.</summary>
    Public Sub CheckPotalSession()
        Dim context As Web.HttpContext = Web.HttpContext.Current
        If context.Session("PortalUserCode") Is Nothing Then
            context.Response.Redirect("PortalLogin.aspx?ReturnUrl=" & Web.HttpUtility.UrlEncode(context.Request.RawUrl))
        End If
    End Sub

    Public Function GetDateString(ByVal dtDate As Date, ByVal strFormat As String) As String
        Return dtDate.ToString(strFormat, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Appends the message, the user and page it names, and the exception to App_Data/ErrorLog.txt.</summary>
    Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strUser As String, ByVal strPage As String)
        Dim strFolder As String = IO.Path.Combine(Web.HttpRuntime.AppDomainAppPath, "App_Data")
        IO.Directory.CreateDirectory(strFolder)
        IO.File.AppendAllText(IO.Path.Combine(strFolder, "ErrorLog.txt"), Now.ToString("yyyy-MM-dd HH:mm:ss ") & strMessage & " " &
                              strUser & " " & strPage & Environment.NewLine & ex.ToString & Environment.NewLine)
    End Sub
End Class
