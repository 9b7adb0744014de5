Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit

' The pages share one database and one host: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: starts the real host (start.sh) once per test run on a free loopback port, and
''' gets and posts pages as a browser does, with the page's own form fields.
''' </summary>
Public Class WebPage
	''' <summary>
	''' Runs page-level tests against a real host process: the first request lazily starts start.sh
	''' on a free loopback port, and every later request reuses that address. Each WebPage holds one
	''' response, and its constructor scrapes the current form values from the HTML with regular
	''' expressions, much as a browser would submit them. Open begins a fresh cookie session, while
	''' Fetch, PostBack and Click reuse the page's HttpClient so that cookies carry over. PostBack
	''' and Click copy Fields, add their own keys and post the result to the form's action. Every
	''' call blocks on its async result.
	''' </summary>
	Public Shared ReadOnly Repo As String = FindRepo(AppContext.BaseDirectory)
	''' <summary>
	''' Lazy runs StartHost once, on the first Host.Value read in Open.
	''' </summary>
	Private Shared ReadOnly Host As New Lazy(Of Uri)(AddressOf StartHost)
	Private client As HttpClient

	Public ReadOnly Property Url As Uri
	Public ReadOnly Property Status As HttpStatusCode
	Public ReadOnly Property ContentType As String
	Public ReadOnly Property Bytes As Byte()
	Public ReadOnly Property Html As String
	Public ReadOnly Property Fields As New Dictionary(Of String, String)

	Private Sub New(client As HttpClient, response As HttpResponseMessage)
		Me.client = client
		Url = response.RequestMessage.RequestUri
		Status = response.StatusCode
		ContentType = If(response.Content.Headers.ContentType?.MediaType, "")
		Bytes = response.Content.ReadAsByteArrayAsync().Result
		Html = Text.Encoding.UTF8.GetString(Bytes)
		' A missing type counts as text. Unnamed and button-like inputs are skipped, and so are
		' unchecked checkboxes and radios. A checked checkbox without a value posts "on". A later
		' input of the same name overwrites an earlier one.
		For Each tag As Match In Regex.Matches(Html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
			Dim a = Attributes(tag.Value)
			Dim type = If(a.GetValueOrDefault("type"), "text").ToLowerInvariant()
			If Not a.ContainsKey("name") OrElse {"submit", "button", "image", "reset"}.Contains(type) Then Continue For
			If (type = "checkbox" OrElse type = "radio") AndAlso Not a.ContainsKey("checked") Then Continue For
			Fields(a("name")) = If(a.GetValueOrDefault("value"), If(type = "checkbox", "on", ""))
		Next
		' The first option marked selected is used, otherwise the first option. For example,
		' options "a" and "b" with b selected post "b". An option without a value attribute gives
		' Nothing, not its text. A select with no name or no options adds nothing.
		For Each tag As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
			Dim options = Regex.Matches(tag.Groups(2).Value, "<option\b[^>]*>", RegexOptions.IgnoreCase)
			Dim chosen = options.Cast(Of Match)().FirstOrDefault(Function(o) Attributes(o.Value).ContainsKey("selected"))
			If chosen Is Nothing Then chosen = options.Cast(Of Match)().FirstOrDefault()
			Dim name = Attributes(tag.Value).GetValueOrDefault("name")
			If name IsNot Nothing AndAlso chosen IsNot Nothing Then Fields(name) = Attributes(chosen.Value).GetValueOrDefault("value")
		Next
		' The body is HTML-decoded, so "&lt;" is posted as "<".
		For Each tag As Match In Regex.Matches(Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
			Dim name = Attributes(tag.Value).GetValueOrDefault("name")
			If name IsNot Nothing Then Fields(name) = WebUtility.HtmlDecode(tag.Groups(2).Value)
		Next
	End Sub

	''' <summary>Gets a page in a new browser session (path from the host's root).</summary>
	Public Shared Function Open(path As String) As WebPage
		Return Send(NewSession(), New HttpRequestMessage(HttpMethod.Get, New Uri(Host.Value, path)))
	End Function

	''' <summary>This page in a new browser session, as when the server has lost its session.</summary>
	Public Function InNewSession() As WebPage
		' MemberwiseClone is shallow, so the clone shares Fields and Bytes with this page. Only
		' the client, and with it the cookie jar, is replaced.
		Dim page = DirectCast(MemberwiseClone(), WebPage)
		page.client = NewSession()
		Return page
	End Function

	Private Shared Function NewSession() As HttpClient
		' Each session gets its own CookieContainer, so cookies are not shared between Open calls.
		Dim handler As New HttpClientHandler() With {.CookieContainer = New CookieContainer()}
		Return New HttpClient(handler) With {.Timeout = TimeSpan.FromMinutes(5)}
	End Function

	''' <summary>Gets another address in the same session, relative to this page.</summary>
	Public Function Fetch(path As String) As WebPage
		Return Send(client, New HttpRequestMessage(HttpMethod.Get, New Uri(Url, path)))
	End Function

	''' <summary>Posts the form back as __doPostBack(target, argument) does.</summary>
	Public Function PostBack(target As String, Optional argument As String = "") As WebPage
		' The copy keeps this page's Fields unchanged, so the same page can be posted again.
		Dim posted As New Dictionary(Of String, String)(Fields)
		posted("__EVENTTARGET") = target
		posted("__EVENTARGUMENT") = argument
		Return Post(posted)
	End Function

	''' <summary>Posts the form with the submit button of that name.</summary>
	Public Function Click(button As String) As WebPage
		' First throws if no input has that name. The button's value is added here because the
		' constructor leaves submit buttons out of Fields.
		Dim tag = Regex.Matches(Html, "<input\b[^>]*>", RegexOptions.IgnoreCase).Cast(Of Match)().
			Select(Function(m) Attributes(m.Value)).First(Function(a) a.GetValueOrDefault("name") = button)
		Dim posted As New Dictionary(Of String, String)(Fields)
		posted(button) = If(tag.GetValueOrDefault("value"), "")
		Return Post(posted)
	End Function

	Private Function Post(posted As Dictionary(Of String, String)) As WebPage
		' Only the first form counts. With no form match, Attributes("") is empty, so the post
		' goes to this page's own path. A relative action is resolved against Url.
		Dim form = Regex.Match(Html, "<form\b[^>]*>", RegexOptions.IgnoreCase)
		Dim action = If(Attributes(form.Value).GetValueOrDefault("action"), Url.AbsolutePath)
		Dim request As New HttpRequestMessage(HttpMethod.Post, New Uri(Url, action))
		request.Content = New FormUrlEncodedContent(posted)
		Return Send(client, request)
	End Function

	Private Shared Function Send(client As HttpClient, request As HttpRequestMessage) As WebPage
		Return New WebPage(client, client.SendAsync(request).Result)
	End Function

	Private Shared Function Attributes(tag As String) As Dictionary(Of String, String)
		Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
		' A name must follow whitespace, so the tag name itself never matches. At most one value
		' group matches, so joining the three gives that value. For example, "<input type=checkbox
		' checked>" yields type=checkbox and checked="".
		For Each m As Match In Regex.Matches(tag, "\s([\w:$-]+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?")
			result(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value)
		Next
		Return result
	End Function

	Private Shared Function FindRepo(folder As String) As String
		Do Until File.Exists(Path.Combine(folder, "start.sh"))
			' TrimEnd stops a trailing slash from making GetDirectoryName return the same folder.
			' At the root it returns Nothing, and Path.Combine then throws.
			folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
		Loop
		Return folder
	End Function

	' Starts start.sh on a free port; the host is stopped when the test run ends.
	Private Shared Function StartHost() As Uri
		' Port 0 makes the OS pick a free port, which is read and then released for the host to
		' bind.
		Dim listener As New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
		listener.Stop()
		Dim host = Process.Start(New ProcessStartInfo("bash", $"start.sh {port}") With {
			.WorkingDirectory = Repo, .RedirectStandardOutput = True})
		' Kill(True) ends the whole process tree, including any children that bash starts.
		AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() host.Kill(True)
		Dim address As New Uri($"http://127.0.0.1:{port}/")
		Using probe As New HttpClient()
			' This allows up to 600 tries 100 ms apart. Connection errors arrive as
			' AggregateException and 502 means not ready; any other status counts as up.
			For i = 1 To 600
				Try
					If probe.GetAsync(address).Result.StatusCode <> HttpStatusCode.BadGateway Then Return address
				Catch ex As AggregateException
				End Try
				Threading.Thread.Sleep(100)
			Next
		End Using
		Throw New TimeoutException("The host did not start: see run/host-" & port)
	End Function
End Class
