/*
 * Imitates a browser's form handling against the host, which is started once per test run. Each
 * WebPage holds one response, read as UTF-8. The constructor collects into Fields the values a
 * browser would submit from inputs, selects and textareas. Open creates a client with its own
 * cookie jar, and Fetch, PostBack and Click reuse it, so the session carries across requests. Each
 * of these returns a new WebPage parsed from the reply. Posts copy Fields, add the event or button
 * values, and send them to the form's action.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

// The pages share one database and one host: the tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Tests
{
	/// <summary>
	/// Test helper: starts the real host (start.sh) once per test run on a free loopback port, and
	/// gets and posts pages as a browser does, with the page's own form fields.
	/// </summary>
	public class WebPage
	{
		public static readonly string Repo = FindRepo(AppContext.BaseDirectory);
		/// <summary>
		/// Lazy starts the host on the first Open and only once, shared by every test.
		/// </summary>
		static readonly Lazy<Uri> Host = new Lazy<Uri>(StartHost);
		readonly HttpClient client;

		public Uri Url { get; }
		public HttpStatusCode Status { get; }
		public string ContentType { get; }
		public byte[] Bytes { get; }
		public string Html { get; }
		public Dictionary<string, string> Fields { get; } = new Dictionary<string, string>();

		WebPage(HttpClient client, HttpResponseMessage response)
		{
			this.client = client;
			Url = response.RequestMessage.RequestUri;
			Status = response.StatusCode;
			ContentType = response.Content.Headers.ContentType?.MediaType ?? "";
			Bytes = response.Content.ReadAsByteArrayAsync().Result;
			Html = Encoding.UTF8.GetString(Bytes);
			foreach (Match tag in Regex.Matches(Html, @"<input\b[^>]*>", RegexOptions.IgnoreCase))
			{
				var a = Attributes(tag.Value);
				// An input without a type counts as text, as in HTML.
				var type = (a.GetValueOrDefault("type") ?? "text").ToLowerInvariant();
				// Buttons are left out here; Click adds only the one pressed.
				if (!a.ContainsKey("name") || new[] { "submit", "button", "image", "reset" }.Contains(type)) continue;
				// Unchecked checkboxes and radios submit nothing, as in a browser.
				if ((type == "checkbox" || type == "radio") && !a.ContainsKey("checked")) continue;
				// A checked checkbox without a value posts "on". A later input with the same name
				// overwrites an earlier one.
				Fields[a["name"]] = a.GetValueOrDefault("value") ?? (type == "checkbox" ? "on" : "");
			}
			foreach (Match tag in Regex.Matches(Html, @"<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
			{
				var options = Regex.Matches(tag.Groups[2].Value, @"<option\b[^>]*>", RegexOptions.IgnoreCase).Cast<Match>();
				// With no option marked selected, the first option is used, as a browser does.
				var chosen = options.FirstOrDefault(o => Attributes(o.Value).ContainsKey("selected")) ?? options.FirstOrDefault();
				var name = Attributes(tag.Value).GetValueOrDefault("name");
				if (name != null && chosen != null) Fields[name] = Attributes(chosen.Value).GetValueOrDefault("value");
			}
			foreach (Match tag in Regex.Matches(Html, @"<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
			{
				var name = Attributes(tag.Value).GetValueOrDefault("name");
				// The textarea body is decoded, because a browser submits the text and not its
				// entities.
				if (name != null) Fields[name] = WebUtility.HtmlDecode(tag.Groups[2].Value);
			}
		}

		/// <summary>Gets a page in a new browser session (path from the host's root).</summary>
		public static WebPage Open(string path)
		{
			// A new cookie container per Open gives each call its own session; the long timeout
			// allows slow requests.
			var client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() }) { Timeout = TimeSpan.FromMinutes(5) };
			return Send(client, new HttpRequestMessage(HttpMethod.Get, new Uri(Host.Value, path)));
		}

		/// <summary>Gets another address in the same session, relative to this page.</summary>
		public WebPage Fetch(string path) => Send(client, new HttpRequestMessage(HttpMethod.Get, new Uri(Url, path)));

		/// <summary>Posts the form back as __doPostBack(target, argument) does.</summary>
		public WebPage PostBack(string target, string argument = "")
		{
			// The copy leaves this page's Fields unchanged; __EVENTTARGET and __EVENTARGUMENT tell
			// the server which control raised the postback.
			var posted = new Dictionary<string, string>(Fields) { ["__EVENTTARGET"] = target, ["__EVENTARGUMENT"] = argument };
			return Post(posted);
		}

		/// <summary>Posts the form with the submit button of that name.</summary>
		public WebPage Click(string button)
		{
			var tag = Regex.Matches(Html, @"<input\b[^>]*>", RegexOptions.IgnoreCase).Cast<Match>()
				.Select(m => Attributes(m.Value)).First(a => a.GetValueOrDefault("name") == button);
			return Post(new Dictionary<string, string>(Fields) { [button] = tag.GetValueOrDefault("value") ?? "" });
		}

		WebPage Post(Dictionary<string, string> posted)
		{
			var form = Regex.Match(Html, @"<form\b[^>]*>", RegexOptions.IgnoreCase);
			// Without an action the form posts to the page's own path; a relative action is
			// resolved against the page's URL.
			var action = Attributes(form.Value).GetValueOrDefault("action") ?? Url.AbsolutePath;
			return Send(client, new HttpRequestMessage(HttpMethod.Post, new Uri(Url, action)) { Content = new FormUrlEncodedContent(posted) });
		}

		static WebPage Send(HttpClient client, HttpRequestMessage request) => new WebPage(client, client.SendAsync(request).Result);

		static Dictionary<string, string> Attributes(string tag)
		{
			var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
			// An attribute must follow whitespace, so the tag name is skipped. Its value may be
			// double-quoted, single-quoted or bare, and at most one of the three groups matches,
			// so joining them yields the value. A bare attribute such as checked maps to an empty
			// string, and keys compare without case.
			foreach (Match m in Regex.Matches(tag, @"\s([\w:$-]+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?"))
				result[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value + m.Groups[3].Value + m.Groups[4].Value);
			return result;
		}

		static string FindRepo(string folder)
		{
			while (!File.Exists(Path.Combine(folder, "start.sh"))) folder = Path.GetDirectoryName(folder.TrimEnd('/'));
			return folder;
		}

		// Starts start.sh on a free port; the host is stopped when the test run ends.
		static Uri StartHost()
		{
			// Port 0 lets the system pick a free port; the listener is stopped again so start.sh
			// can bind it.
			var listener = new TcpListener(IPAddress.Loopback, 0);
			listener.Start();
			var port = ((IPEndPoint)listener.LocalEndpoint).Port;
			listener.Stop();
			var host = Process.Start(new ProcessStartInfo("bash", $"start.sh {port}") { WorkingDirectory = Repo, RedirectStandardOutput = true });
			// Kill(true) ends the whole process tree that start.sh began when the test process
			// exits.
			AppDomain.CurrentDomain.ProcessExit += (s, e) => host.Kill(true);
			var address = new Uri($"http://127.0.0.1:{port}/");
			// Polls up to 600 times at 100 ms intervals, about a minute. A Bad Gateway reply
			// counts as not ready yet, and connection failures surface from Result as
			// AggregateException.
			using (var probe = new HttpClient())
				for (int i = 0; i < 600; i++)
				{
					try { if (probe.GetAsync(address).Result.StatusCode != HttpStatusCode.BadGateway) return address; }
					catch (AggregateException) { }
					Thread.Sleep(100);
				}
			throw new TimeoutException("The host did not start: see run/host-" + port);
		}
	}
}
