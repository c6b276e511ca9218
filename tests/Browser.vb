Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.RegularExpressions

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Drives the running site (MINISHOP_URL) as a browser does: it keeps cookies and posts the
' last page's form back with all its fields, __VIEWSTATE and __EVENTVALIDATION among them.
Public Class Browser
    Public Shared ReadOnly Site As New Uri(If(Environment.GetEnvironmentVariable("MINISHOP_URL"), "http://127.0.0.1:8081/"))
    Private ReadOnly cookies As New CookieContainer
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = cookies, .AllowAutoRedirect = False}) With {.BaseAddress = Site}
    Private path As String
    Public Page As String
    Public Location As String

    Public Function Open(ByVal path As String) As String
        Me.path = path
        Return Receive(client.GetAsync(path).Result)
    End Function

    ' Submits the page's form, its fields in the page's order, with these set: name, value, ...
    ' A Byte() value is sent as a file; a file field left empty is sent as a browser sends it.
    Public Function Post(ByVal ParamArray fields() As Object) As String
        Dim form As New Dictionary(Of String, Object)
        For Each tag As Match In Regex.Matches(Page, "<input [^>]*>|<select [\s\S]*?</select>|<textarea [^>]*>[^<]*</textarea>")
            Dim name As String = Attribute(tag.Value, "name")
            Dim type As String = Attribute(tag.Value, "type")
            If name Is Nothing Or type = "submit" Then Continue For
            If tag.Value.StartsWith("<select") Then
                Dim options = Regex.Matches(tag.Value, "<option[^>]*>")
                form(name) = Attribute(If(options.FirstOrDefault(Function(o) o.Value.Contains("selected")), options(0)).Value, "value")
            ElseIf tag.Value.StartsWith("<textarea") Then
                form(name) = WebUtility.HtmlDecode(Regex.Match(tag.Value, ">\r?\n?([^<]*)<").Groups(1).Value)
            ElseIf type = "file" Then
                form(name) = New Byte() {}
            ElseIf type = "checkbox" Then
                form(name) = If(tag.Value.Contains("checked"), "on", Nothing)
            Else
                form(name) = If(Attribute(tag.Value, "value"), "")
            End If
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Dim content As New MultipartFormDataContent
        For Each pair In form.Where(Function(f) f.Value IsNot Nothing)
            If TypeOf pair.Value Is Byte() Then
                Dim file As New ByteArrayContent(pair.Value)
                file.Headers.ContentDisposition = New ContentDispositionHeaderValue("form-data") With {.Name = """" & pair.Key & """", .FileName = If(pair.Value.Length = 0, """""", "picture.jpg")}
                content.Add(file)
            Else
                content.Add(New StringContent(pair.Value), pair.Key)
            End If
        Next
        Return Receive(client.PostAsync(path, content).Result)
    End Function

    ' Follows a link that posts back (a LinkButton, a grid's command), found by its text and
    ' the text of its row, with these fields set as Post sets them.
    Public Function Click(ByVal text As String, Optional ByVal row As String = "", Optional ByVal fields() As Object = Nothing) As String
        Dim link = Regex.Match(Rows(row), "__doPostBack\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\)""[^>]*>" & Regex.Escape(text) & "<")
        Return Post(New Object() {"__EVENTTARGET", link.Groups(1).Value, "__EVENTARGUMENT", link.Groups(2).Value}.Concat(If(fields, {})).ToArray())
    End Function

    Public Function Cookie(ByVal name As String) As String
        Return cookies.GetCookies(Site)(name)?.Value
    End Function

    ' The name of the first field whose name ends so, in the row that holds this text.
    Public Function Field(ByVal row As String, ByVal ending As String) As String
        Return Regex.Match(Rows(row), "name=""([^""]*" & Regex.Escape(ending) & ")""").Groups(1).Value
    End Function

    ' The first table row that holds this text; the whole page for "".
    Private Function Rows(ByVal text As String) As String
        If text = "" Then Return Page
        Return Regex.Matches(Page, "<tr[\s\S]*?</tr>").First(Function(r) r.Value.Contains(text)).Value
    End Function

    Private Function Receive(ByVal response As HttpResponseMessage) As String
        Location = response.Headers.Location?.OriginalString
        Page = response.Content.ReadAsStringAsync().Result
        Return Page
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found = Regex.Match(tag, " " & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    Public Shared Function LoggedIn(ByVal page As String, ByVal name As String, ByVal password As String) As Browser
        LoggedIn = New Browser
        LoggedIn.Open(page)
        LoggedIn.Post("TextBox1", name, "TextBox2", password, "Button1", "x")
    End Function
End Class
