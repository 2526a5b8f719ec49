' Stand-in for the CRM's sign-in, which lies outside this project. It takes a user code that the
' users table holds, fills Session("UserCode"), ("UserName") and ("HoCode"), and returns to
' ReturnUrl; an unknown code is refused. Mapped to Login.aspx in web.config.
Imports System.Configuration
Imports System.Web
Imports System.Web.SessionState
Imports Npgsql

Public Class StubLogin
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim message As String = ""
        If context.Request.HttpMethod = "POST" Then
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CRM").ConnectionString)
                con.Open()
                Dim cmd As New NpgsqlCommand("select us_code, usc_name, mh_code from users where us_code = @us", con)
                cmd.Parameters.AddWithValue("@us", If(context.Request.Form("UserCode"), "").Trim())
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    If reader.Read() Then
                        context.Session("UserCode") = reader.GetString(0)
                        context.Session("UserName") = reader.GetString(1)
                        context.Session("HoCode") = reader.GetString(2)
                        context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "/"), False)
                        Return
                    End If
                End Using
            End Using
            context.Response.StatusCode = 403
            message = "<p id=""error"">Unknown user code.</p>"
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>CRM :: Sign in (stand-in)</title></head><body>" & message &
            "<form method=""post""><label>User code <input name=""UserCode"" autofocus></label> <button type=""submit"">Sign in</button></form></body></html>")
    End Sub
End Class
