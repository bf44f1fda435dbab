/*
 * Runs the web application as a child process for page tests. The constructor deletes the old
 * database and picks two free ports. It then starts the start script under setsid and polls a list
 * page until it answers. Get and PostBack send requests through one HttpClient that does not
 * follow redirects, and return status, Location, HTML and path. PostBack rebuilds a form's fields
 * from the HTML before posting. Dispose must be called to stop the whole process group.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;

namespace Catalyst.Tests
{
    /// <summary>
    /// The web application started through ElnoZa/start on free ports, on a database made anew
    /// from App_Data/ElnoZa.sql, and stopped (the start script's process group) when disposed.
    /// Fetches pages and posts their forms back as a browser does.
    /// </summary>
    public sealed class WebSite : IDisposable
    {
        /// <summary>
        /// Base address on the first port; request paths are appended to it.
        /// </summary>
        public readonly string Url;
        private readonly Process _start;
        /// <summary>
        /// With redirects off, a redirect comes back as it is, and Send copies its Location into
        /// the page.
        /// </summary>
        private readonly HttpClient _client = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }) { Timeout = TimeSpan.FromMinutes(5) };

        public WebSite()
        {
            string main = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../..");
            // Removes the database file so no rows from an earlier run remain.
            File.Delete(Path.Combine(main, "ElnoZa/src/App_Data/ElnoZa.db"));
            // Port 0 lets the system choose a free port, and both listeners are open together so
            // the two ports differ; they are stopped before the script starts so it can bind them.
            var listeners = new[] { new TcpListener(IPAddress.Loopback, 0), new TcpListener(IPAddress.Loopback, 0) };
            Array.ForEach(listeners, listener => listener.Start());
            int[] ports = listeners.Select(listener => ((IPEndPoint)listener.LocalEndpoint).Port).ToArray();
            Array.ForEach(listeners, listener => listener.Stop());
            Url = "http://127.0.0.1:" + ports[0];
            // setsid: the script leads a process group of its own, with nginx and the FastCGI server.
            _start = Process.Start(new ProcessStartInfo("setsid", $"{main}/ElnoZa/start {ports[0]} {ports[1]}") { UseShellExecute = false });
            // Polls once a second for up to five minutes.
            for (DateTime end = DateTime.Now.AddMinutes(5); ; Thread.Sleep(1000)) {
                try {
                    if (Get("/Products/List.aspx").Status == HttpStatusCode.OK) break;
                }
                catch (AggregateException) {
                }
                if (DateTime.Now > end || _start.HasExited) throw new TimeoutException("The site did not start: " + Url);
            }
        }

        public sealed class Page
        {
            public HttpStatusCode Status;
            public string Location, Html, Path;
        }

        public Page Get(string path) => Send(path, null);

        /// <summary>
        /// Follows a postback link (its text, e.g. "Update") with the form's fields, some changed:
        /// pairs of the end of a field's name and its new value.
        /// </summary>
        public Page PostBack(Page page, string link, params string[] changes)
        {
            // Keyed by name, so a later field with the same name replaces an earlier one.
            var fields = new Dictionary<string, string>();
            foreach (Match input in Regex.Matches(page.Html, "<input[^>]*>")) {
                string type = Attribute(input.Value, "type");
                if (type == "hidden" || type == "text" || type == "checkbox" && input.Value.Contains("checked=")) {
                    // A checked box without a value posts "on"; a text box without one posts "".
                    fields[Attribute(input.Value, "name")] = Attribute(input.Value, "value") ?? (type == "checkbox" ? "on" : "");
                }
            }
            foreach (Match select in Regex.Matches(page.Html, "<select (.*?)</select>", RegexOptions.Singleline)) {
                Match option = Regex.Match(select.Value, "<option selected=\"selected\" value=\"([^\"]*)\"");
                // A select with no selected option falls back to a value attribute on the select
                // tag itself.
                fields[Attribute(select.Value, "name")] = WebUtility.HtmlDecode(option.Success ? option.Groups[1].Value : Attribute(select.Value, "value"));
            }
            for (int i = 0; i < changes.Length; i += 2) {
                // Changes come in pairs of a name ending and a value; Single throws if no field
                // name, or more than one, ends with the given text.
                fields[fields.Keys.Single(name => name.EndsWith(changes[i]))] = changes[i + 1];
            }
            // Finds the anchor whose text is link and whose __doPostBack call has HTML-encoded
            // quotes; its two arguments become the event target and argument.
            Match target = Regex.Match(page.Html, "__doPostBack\\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\\)\">" + link + "<");
            fields["__EVENTTARGET"] = target.Groups[1].Value;
            fields["__EVENTARGUMENT"] = target.Groups[2].Value;
            // The form is posted back to the same path the page came from.
            return Send(page.Path, new FormUrlEncodedContent(fields));
        }

        private static string Attribute(string tag, string name)
        {
            Match match = Regex.Match(tag, " " + name + "=\"([^\"]*)\"");
            return match.Success ? WebUtility.HtmlDecode(match.Groups[1].Value) : null;
        }

        private Page Send(string path, HttpContent form)
        {
            // Blocks on .Result, so network failures arrive as AggregateException, which the
            // constructor's polling loop expects.
            HttpResponseMessage response = (form == null ? _client.GetAsync(Url + path) : _client.PostAsync(Url + path, form)).Result;
            return new Page {
                Status = response.StatusCode, Location = response.Headers.Location?.OriginalString,
                Html = response.Content.ReadAsStringAsync().Result, Path = path
            };
        }

        public void Dispose()
        {
            // The negative ID addresses the process group led by the started process, so the
            // servers it launched stop together with the script.
            Process.Start("kill", "-TERM -- -" + _start.Id).WaitForExit();
            _start.WaitForExit();
        }
    }
}
