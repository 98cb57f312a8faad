Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>Serves a copy of src/ with a fresh database through the README's start script, and stops it after.</summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' Four directories above the test assembly's base directory, taken as the folder that holds
    ''' src and start.sh.
    ''' </summary>
    Public Shared ReadOnly Repository As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public Const Url As String = "http://127.0.0.1:18080/"
    ''' <summary>
    ''' The GUID makes each Site's copy a separate folder in the temp directory, so no two instances
    ''' share files or a database.
    ''' </summary>
    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "lcamendment-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _server As Process

    Public Sub New()
        ' Because _root does not exist yet, cp -r creates it as the copy of src rather than a
        ' folder inside it. Waiting for cp to exit ensures the copy is complete before App_Data is
        ' removed.
        Process.Start("cp", "-r """ & Path.Combine(Repository, "src") & """ """ & _root & """").WaitForExit()
        If Directory.Exists(Path.Combine(_root, "App_Data")) Then Directory.Delete(Path.Combine(_root, "App_Data"), True)
        Dim start As New ProcessStartInfo("bash", """" & Path.Combine(Repository, "start.sh") & """") With {.UseShellExecute = False}
        ' The port comes from Url, so the script and every Browser use the same one, 18080.
        start.EnvironmentVariables("PORT") = New Uri(Url).Port.ToString()
        start.EnvironmentVariables("SITE_ROOT") = _root
        _server = Process.Start(start)
        ' The page is polled once a second. A WebException is swallowed only while the
        ' three-minute deadline has not passed, so the last failure then escapes the constructor.
        ' Any other exception escapes at once.
        Dim deadline As Date = Date.Now.AddMinutes(3)
        Do
            Threading.Thread.Sleep(1000)
            Try
                Call New Browser().Get("LCAmendment.aspx")
                Exit Do
            Catch ex As WebException When Date.Now < deadline
            End Try
        Loop
    End Sub

    ''' <summary>Restarts the site's application, as a changed web.config does; what it kept in memory is gone.</summary>
    Public Sub Restart()
        ' Touching web.config is what triggers the restart. The next request is made only after
        ' the two-second pause.
        File.SetLastWriteTime(Path.Combine(_root, "web.config"), Date.Now)
        Threading.Thread.Sleep(2000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is sent SIGTERM and then given up to 20 seconds to exit before its folder is
        ' deleted.
        Process.Start("kill", "-TERM " & _server.Id).WaitForExit()
        _server.WaitForExit(20000)
        Directory.Delete(_root, True)
    End Sub

End Class

''' <summary>Talks to the site as a browser does: keeps the session cookie and posts the form back with its enabled fields.</summary>
Public Class Browser

    ''' <summary>
    ''' Prepended to the control IDs passed to Click and Raise, so callers give only the short ID.
    ''' </summary>
    Public Const Prefix As String = "ctl00$CPH_HelpDesk$"
    ''' <summary>A select link of the search grid, with the amendment id.</summary>
    Public Const AmendmentLink As String = "'LCAmendment\.aspx\?openmode=select&selectid=(\d+)"
    ''' <summary>
    ''' One container for all requests of this Browser, so the session cookie set by the first
    ''' response is sent with every later one.
    ''' </summary>
    Private ReadOnly _cookies As New CookieContainer()
    Public Property Address As Uri
    Public Property Html As String
    Public Property Location As String

    Public Function [Get](ByVal path As String) As Browser
        Return Send(New Uri(New Uri(Site.Url), path), Nothing)
    End Function

    ''' <summary>Clicks the button with the changed values, given as pairs of control ID and value.</summary>
    Public Function Click(ByVal button As String, ByVal ParamArray values() As String) As Browser
        ' The clicked button is posted by name with an arbitrary value. PostBack leaves out every
        ' other submit input, so this is the only button in the form.
        Return PostBack(values, Prefix & button, "x")
    End Function

    ''' <summary>Raises __doPostBack(target, argument) with the changed values.</summary>
    Public Function Raise(ByVal target As String, ByVal argument As String, ByVal ParamArray values() As String) As Browser
        Return PostBack(values, "__EVENTTARGET", Prefix & target, "__EVENTARGUMENT", argument)
    End Function

    Private Function PostBack(ByVal values() As String, ByVal ParamArray extra() As String) As Browser
        Dim fields As New Dictionary(Of String, String)
        ' Text up to the next "<" is captured as a textarea's content. Select elements are not
        ' collected.
        For Each m As Match In Regex.Matches(Html, "<(input|textarea) ([^>]*)>([^<]*)")
            Dim a As Dictionary(Of String, String) = Attributes(m.Groups(2).Value)
            ' A textarea has no type attribute, so its tag name serves as the type.
            Dim type As String = If(a.ContainsKey("type"), a("type"), m.Groups(1).Value)
            ' Disabled and submit fields are skipped, and radios and checkboxes are kept only when
            ' checked.
            If a.ContainsKey("name") AndAlso Not a.ContainsKey("disabled") AndAlso type <> "submit" AndAlso
               (a.ContainsKey("checked") OrElse (type <> "radio" AndAlso type <> "checkbox")) Then
                ' The leading newline is trimmed, e.g. "\r\nabc" is posted as "abc".
                fields(a("name")) = If(type = "textarea", WebUtility.HtmlDecode(m.Groups(3).Value).TrimStart(ControlChars.Cr, ControlChars.Lf), If(a.ContainsKey("value"), a("value"), ""))
            End If
        Next
        ' Values come as ID/value pairs. An odd count makes the last index out of range. The extra
        ' pairs are applied after these, so they win on a clash.
        For i As Integer = 0 To values.Length - 1 Step 2
            fields(Prefix & values(i)) = values(i + 1)
        Next
        For i As Integer = 0 To extra.Length - 1 Step 2
            fields(extra(i)) = extra(i + 1)
        Next
        ' The first form's action is resolved against the address of the current page.
        Dim action As String = Attributes(Regex.Match(Html, "<form ([^>]*)>").Groups(1).Value)("action")
        Return Send(New Uri(Address, action), String.Join("&", fields.Select(Function(f) WebUtility.UrlEncode(f.Key) & "=" & WebUtility.UrlEncode(f.Value))))
    End Function

    Private Function Send(ByVal url As Uri, ByVal form As String) As Browser
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.CookieContainer = _cookies
        ' Redirects are not followed. The target stays in Location, and Html holds the redirect's
        ' own body.
        request.AllowAutoRedirect = False
        ' A browser that ASP.NET sends client-side validation to.
        request.UserAgent = "Mozilla/5.0 (X11; Linux x86_64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/156.0.0.0 Safari/537.36"
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        ' A 4xx or 5xx status throws a WebException before any property changes, which is what the
        ' Site constructor polls on.
        Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse), reader As New StreamReader(response.GetResponseStream())
            Address = url
            Location = response.Headers("Location")
            Html = reader.ReadToEnd()
        End Using
        Return Me
    End Function

    ''' <summary>
    ''' Only double-quoted name="value" pairs are read, so a bare attribute such as disabled is not
    ''' seen. A repeated attribute name makes ToDictionary throw.
    ''' </summary>
    Private Shared Function Attributes(ByVal tag As String) As Dictionary(Of String, String)
        Return Regex.Matches(tag, "(\w+)=""([^""]*)""").Cast(Of Match)().ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
    End Function

    ''' <summary>The rendered input tag of a control (by its ID, "$" for a child's), or Nothing where it is not rendered.</summary>
    Public Function Input(ByVal id As String) As String
        ' For example, "uxGrid$ctl02$uxCheck" matches
        ' id="ctl00_CPH_HelpDesk_uxGrid_ctl02_uxCheck".
        Dim m As Match = Regex.Match(Html, "<input [^>]*id=""ctl00_CPH_HelpDesk_" & Regex.Escape(id.Replace("$", "_")) & """[^>]*>")
        Return If(m.Success, m.Value, Nothing)
    End Function

    Public Function Value(ByVal id As String) As String
        Dim tag As String = Input(id)
        ' Nothing means the control was not rendered, and "" means it has no value attribute.
        Return If(tag Is Nothing, Nothing, If(Attributes(tag).ContainsKey("value"), Attributes(tag)("value"), ""))
    End Function

    Public Function Alerts() As String()
        ' Only double-quoted alert calls are found, and their text is returned as written, without
        ' unescaping.
        Return Regex.Matches(Html, "alert\(""([^""]*)""\)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    ''' <summary>The amendment ids the search grid links to, across its pages.</summary>
    Public Function AmendmentIds() As List(Of Integer)
        Click("uxSearch")
        Dim ids As New List(Of Integer)
        Dim page As Integer = 1
        Do
            ids.AddRange(Regex.Matches(Html, AmendmentLink).Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value)))
            page += 1
            ' The "&" after the number keeps "Page$2" from matching a link to "Page$20".
            ' Collection ends on the first page that has no link to the next one.
            If Not Html.Contains("Page$" & page & "&") Then Return ids
            Raise("uxLCApplicationGrid", "Page$" & page)
        Loop
    End Function

End Class
