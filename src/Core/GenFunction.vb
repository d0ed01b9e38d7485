Namespace Cylaza.Mediware.CAS.Core

    Public Class GenFunction

        ''' <summary>Sends a visitor who has not signed in to the sign-in page.</summary>
        Public Sub CheckLPSession()
            If HttpContext.Current.Session("LPUserCode") Is Nothing Then
                HttpContext.Current.Response.Redirect("~/LP/LPLogin.aspx")
            End If
        End Sub

        ''' <summary>Runs a script on the client once the page, or the partial postback, has loaded.</summary>
        Public Sub RunScript(ByVal page As Page, ByVal Script As String, ByVal addScriptTag As Boolean)
            If addScriptTag = True Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ScriptManager.RegisterStartupScript(page, page.GetType(), Guid.NewGuid().ToString(), Script, True)
        End Sub

        Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Reads a date written in the given format; throws a FormatException for any other text.</summary>
        Public Sub ConvertToDate(ByVal value As String, ByRef result As Date, ByVal format As String)
            result = Date.ParseExact(value, format, CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>Appends the message and the exception to App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal moduleName As String)
            Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & userCode & " " & moduleName & " " & message & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

    End Class

End Namespace
