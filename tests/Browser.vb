''' <summary>Drives the started site as a browser without scripts does: cookies, GET, and POST back with the form's fields.</summary>
Public Class Browser
    Public Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("HTTP_PORT"), "8080")
    Public Const Page As String = "/CSSD/ConsumptionandReturnEntry.aspx"
    Private ReadOnly cookies As New CookieContainer()
    ''' <summary>Where the last response came from, after redirects.</summary>
    Public Location As String

    Public Function [Get](ByVal path As String) As String
        Return Send(path, Nothing)
    End Function

    Public Function Send(ByVal path As String, ByVal form As Dictionary(Of String, String)) As String
        Dim request As HttpWebRequest = WebRequest.Create(Site & path)
        request.CookieContainer = cookies
        If form IsNot Nothing Then
            Dim body As Byte() = System.Text.Encoding.UTF8.GetBytes(String.Join("&", form.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value))))
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.GetRequestStream().Write(body, 0, body.Length)
        End If
        Using response As HttpWebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            Location = response.ResponseUri.PathAndQuery
            Return reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>Signs in with the stand-in and opens the page.</summary>
    Public Function SignIn(Optional ByVal outlet As String = "OU01") As String
        Send("/SignIn.aspx?ReturnUrl=" & WebUtility.UrlEncode(Page), New Dictionary(Of String, String) From {{"UserCode", "U001"}, {"HoCode", "HO01"}, {"OutletCode", outlet}})
        Return [Get](Page)
    End Function

    ''' <summary>The text and hidden inputs and the text areas of a page, with their values.</summary>
    Public Shared Function Fields(ByVal html As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(html, "<input([^>]*)>")
            Dim name As Match = Regex.Match(m.Groups(1).Value, "name=""([^""]*)""")
            Dim type As String = Regex.Match(m.Groups(1).Value, "type=""([^""]*)""").Groups(1).Value
            If name.Success AndAlso (type = "text" OrElse type = "hidden") Then
                result(name.Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(m.Groups(1).Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        For Each m As Match In Regex.Matches(html, "<textarea[^>]*name=""([^""]*)""[^>]*>([^<]*)</textarea>")
            result(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Return result
    End Function

    ''' <summary>Posts the page back with its fields, the changes, and the control that raised it: a name that
    ''' __doPostBack takes (target, argument) or a submit button's name and value (target Nothing).</summary>
    Public Function PostBack(ByVal html As String, ByVal changes As Dictionary(Of String, String), Optional ByVal target As String = Nothing,
                             Optional ByVal argument As String = "", Optional ByVal button As String = Nothing, Optional ByVal buttonValue As String = "") As String
        Dim form As Dictionary(Of String, String) = Fields(html)
        If changes IsNot Nothing Then changes.ToList().ForEach(Sub(c) form(c.Key) = c.Value)
        form("__EVENTTARGET") = If(target, "")
        form("__EVENTARGUMENT") = argument
        If button IsNot Nothing Then form(button) = buttonValue
        Return Send(Page, form)
    End Function

    ''' <summary>The messages the page's scripts show with ShowError.</summary>
    Public Shared Function Messages(ByVal html As String) As List(Of String)
        Return Regex.Matches(html, "ShowError\('\w+','([^']*)'\)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    ''' <summary>The kit lookup's answer for the outlet and text: each kit's fields by name, values as text.</summary>
    Public Function Kits(ByVal outlet As String, ByVal term As String) As List(Of Dictionary(Of String, String))
        Return Regex.Matches([Get]("/CSSD/KitLookup.ashx?ou=" & outlet & "&term=" & term), "\{[^}]*\}").Cast(Of Match)().Select(
            Function(kit) Regex.Matches(kit.Value, """(\w+)"":""?([^"",}]*)").Cast(Of Match)().ToDictionary(Function(f) f.Groups(1).Value, Function(f) f.Groups(2).Value)).ToList()
    End Function

    ''' <summary>The page's text without tags, scripts and styles, spaces folded.</summary>
    Public Shared Function Text(ByVal html As String) As String
        Return Regex.Replace(Regex.Replace(Regex.Replace(html, "(?s)<(script|style).*?</\1>", ""), "<[^>]+>", " "), "\s+", " ")
    End Function
End Class
