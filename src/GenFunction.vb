Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Public Class GenFunction

    ''' <summary>Sends a visitor without a CRM session to the CRM's sign-in (setting CRMLoginUrl), to come back here.</summary>
    Public Sub CheckCRMSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session("UserCode") Is Nothing Then
            context.Response.Redirect(ConfigurationManager.AppSettings("CRMLoginUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
        End If
    End Sub

    ''' <summary>Appends the message and the exception to App_Data/CRMError.log.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal hoCode As String)
        If TypeOf ex Is Threading.ThreadAbortException Then Return
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "CRMError.log"), DateTime.Now.ToString("s") & " " & message & vbLf & If(ex Is Nothing, "", ex.ToString() & vbLf))
    End Sub

    ''' <summary>Runs the script in the browser after this request, full or partial postback alike:
    ''' at the end of the form when isStartupScript, else at its start.</summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal isStartupScript As Boolean)
        If isStartupScript Then
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        Else
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), script, script, True)
        End If
    End Sub

    Public Function GetDateString(ByVal value As DateTime, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Reads a date from a value (a date, or text in the format); False when it is none.</summary>
    Public Function ConvertToDate(ByVal value As Object, ByRef result As DateTime, ByVal format As String) As Boolean
        If TypeOf value Is DateTime Then
            result = value
            Return True
        End If
        Return DateTime.TryParseExact(Convert.ToString(value), format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
    End Function

End Class
