Imports System.Configuration
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql

' The tests share one database and one FTP store: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One browser on the running site (127.0.0.1:8080), signed in through the stand-in sign-in.</summary>
Public Class Site
    ''' <summary>
    ''' Root is put before every relative path that Post, Click and PageMethod are given; GetBytes
    ''' uses its url exactly as passed.
    ''' </summary>
    Public Const Root As String = "http://127.0.0.1:8080"
    Public Const PagePath As String = "/CRM/CRMPickupTicket.aspx"
    Private ReadOnly client As HttpClient
    Public Html As String = ""
    Public LastUrl As String = ""

    ''' <summary>
    ''' The handler keeps its own cookie container, so whatever cookie the sign-in post sets is sent
    ''' on every later request from this instance; an empty userCode skips the sign-in post.
    ''' </summary>
    Public Sub New(Optional ByVal userCode As String = "ADMIN")
        client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        If userCode <> "" Then Post("/Login.aspx", New Dictionary(Of String, String) From {{"UserCode", userCode}})
    End Sub

    Public Function Open(ByVal ticket As String, Optional ByVal query As String = "") As String
        ' The query is added raw after the ticket value, so any extra parameters need their own
        ' leading ampersand, e.g. ticket "5" and query "&x=1" give "?ctslno=5&x=1".
        Dim response As HttpResponseMessage = client.GetAsync(Root & PagePath & "?ctslno=" & ticket & query).Result
        ' The path is read from the request that finally answered, so after a followed redirect
        ' LastUrl shows where the client ended up, not PagePath.
        LastUrl = response.RequestMessage.RequestUri.AbsolutePath
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Function Post(ByVal url As String, ByVal fields As Dictionary(Of String, String)) As String
        ' Html is replaced with each response, so Click, FormFields, Options and Text always read
        ' the page returned last.
        Html = client.PostAsync(Root & url, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Function GetBytes(ByVal url As String) As Byte()
        Return client.GetByteArrayAsync(url).Result
    End Function

    ''' <summary>Posts the page's form back as it stands, as a click on the control with that name, with the changed fields.</summary>
    Public Function Click(ByVal name As String, Optional ByVal changes As Dictionary(Of String, String) = Nothing) As String
        Dim fields As Dictionary(Of String, String) = FormFields()
        Dim tag As String = Regex.Match(Html, "<input[^>]*name=""" & name & """[^>]*>").Value
        ' A submit button posts its own name, an image button posts click coordinates as name.x
        ' and name.y, and any other control is named in __EVENTTARGET for a postback.
        If tag.Contains("type=""submit""") Then
            fields(name) = "x"
        ElseIf tag.Contains("type=""image""") Then
            fields(name & ".x") = "1"
            fields(name & ".y") = "1"
        Else
            fields("__EVENTTARGET") = name
        End If
        ' Changes are applied after the click fields, so they override anything read from the
        ' page.
        If changes IsNot Nothing Then
            For Each change In changes
                fields(change.Key) = change.Value
            Next
        End If
        ' The decoded action is resolved against the page URL, so a relative action
        ' "CRMPickupTicket.aspx?ctslno=5" becomes "/CRM/CRMPickupTicket.aspx?ctslno=5".
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Return Post(New Uri(New Uri(Root & PagePath), action).PathAndQuery, fields)
    End Function

    ''' <summary>The values that the browser would post: inputs, selected options, text areas.</summary>
    Public Function FormFields() As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim type As String = Attribute(input.Value, "type")
            Dim name As String = Attribute(input.Value, "name")
            ' Buttons and file inputs are left out. An input with no value attribute posts "", and
            ' a later input with the same name overwrites an earlier one.
            If name <> "" AndAlso Not {"submit", "button", "image", "file"}.Contains(type) Then fields(name) = Attribute(input.Value, "value")
        Next
        For Each sel As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(sel.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            ' When the exact selected pattern is not found, the first option's value is used
            ' instead.
            If Not selected.Success Then selected = Regex.Match(sel.Groups(2).Value, "value=""([^""]*)""")
            fields(sel.Groups(1).Value) = WebUtility.HtmlDecode(selected.Groups(1).Value)
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            ' The line break right after the opening textarea tag is removed, as a browser does
            ' not post it.
            fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value).TrimStart(ControlChars.Cr, ControlChars.Lf)
        Next
        Return fields
    End Function

    ''' <summary>The options of a drop-down list, as value=text.</summary>
    Public Function Options(ByVal name As String) As String()
        Dim body As String = Regex.Match(Html, "<select[^>]*name=""" & name & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        ' Each option becomes "value=text", e.g. value "3" with text "Open" gives "3=Open"; the
        ' text is left HTML-encoded.
        Return Regex.Matches(body, "value=""([^""]*)"">([^<]*)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value & "=" & m.Groups(2).Value).ToArray()
    End Function

    ''' <summary>The text of the element with that id.</summary>
    Public Function Text(ByVal id As String) As String
        ' Only the text before the element's first child tag is taken; an unknown id gives "".
        Return WebUtility.HtmlDecode(Regex.Match(Html, "id=""" & id & """[^>]*>([^<]*)<").Groups(1).Value).Trim()
    End Function

    ''' <summary>Calls a page method with a JSON body; returns the response text.</summary>
    Public Function PageMethod(ByVal name As String, ByVal json As String) As String
        Dim content As New StringContent(json, Encoding.UTF8, "application/json")
        Return client.PostAsync(Root & PagePath & "/" & name, content).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        ' The required leading whitespace stops "name" from matching inside "data-name"; a missing
        ' attribute gives "".
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>A value from the CRM database.</summary>
    Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray args As Object()) As Object
        Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CRM").ConnectionString)
            con.Open()
            Dim cmd As New NpgsqlCommand(sql, con)
            ' Arguments come in name/value pairs, e.g. ("@id", 5) adds parameter @id with 5; an
            ' odd count fails on the missing value.
            For i As Integer = 0 To args.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(args(i)), args(i + 1))
            Next
            ' ExecuteScalar returns the first column of the first row, Nothing when no row comes
            ' back.
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class
