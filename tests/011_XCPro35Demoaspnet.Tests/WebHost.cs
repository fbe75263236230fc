/*
 * Starts the web application's host script on two free loopback ports, polls until frmMain.aspx
 * answers with 200, and stops it by signalling the script on disposal. Tests fetch pages through
 * Get, which wraps each response in a Reply. Reply scrapes the form's input and select tags into
 * the values a browser would submit. Post sends those values back as multipart form data through
 * the same host's HttpClient, so a test walks a page through its postbacks by chaining Get and
 * Post calls, with RestartApplication in between where a reload is wanted.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using Xunit;

namespace XCPro35Demoaspnet.Tests
{
    // The part's host (host/start.sh: nginx + mono-fastcgi-server4) on two free ports of 127.0.0.1.
    public sealed class WebHost : IDisposable
    {
        readonly Process proc;
        /// <summary>
        /// The timeout applies to every request, including each poll in the constructor.
        /// </summary>
        public readonly HttpClient Http = new HttpClient { Timeout = TimeSpan.FromSeconds(120) };
        public readonly string Root;
        readonly string appDll;

        public WebHost()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dir, "011_XCPro35Demoaspnet"))) dir = Path.GetDirectoryName(dir);
            string script = Path.Combine(dir, "011_XCPro35Demoaspnet", "host", "start.sh");
            appDll = Path.Combine(dir, "011_XCPro35Demoaspnet", "src", "bin", "XCPro35Demoaspnet.dll");
            // The first port becomes the HTTP address in Root and the second goes to the script
            // for the FastCGI server, in that argument order.
            int port = FreePort(), fcgi = FreePort();
            Root = "http://127.0.0.1:" + port + "/";
            proc = Process.Start(new ProcessStartInfo("/bin/sh", "\"" + script + "\" " + port + " " + fcgi)
                { UseShellExecute = false, RedirectStandardOutput = true });
            // Up to 240 polls 500 ms apart; a refused connection surfaces as an AggregateException
            // from Result and is ignored, and a non-OK status simply retries.
            for (int i = 0; i < 240; i++)
            {
                try { if (Http.GetAsync(Root + "frmMain.aspx").Result.StatusCode == HttpStatusCode.OK) return; }
                catch (AggregateException) { }
                Thread.Sleep(500);
            }
            // Stops the script before failing so no server outlives a host that never answered.
            Dispose();
            throw new Exception("the host did not answer on " + Root);
        }

        static int FreePort()
        {
            // Port 0 lets the system choose an unused port, and the listener is stopped at once so
            // the script can bind it.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int p = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return p;
        }

        /// <summary>
        /// Blocks on the request, and Reply's constructor fails the test on any status other than
        /// 200.
        /// </summary>
        public Reply Get(string page) => new Reply(Http.GetAsync(Root + page).Result);

        // ASP.NET restarts the application when a library in its bin/ changes, as after an update.
        public void RestartApplication()
        {
            // Only the timestamp changes; the fixed 3 s pause is the time allowed for the reload
            // before the next request.
            File.SetLastWriteTimeUtc(appDll, DateTime.UtcNow);
            Thread.Sleep(3000);
        }

        public void Dispose()
        {
            // SIGTERM: the script stops nginx and the FastCGI server
            Process.Start("/bin/sh", "-c \"kill " + proc.Id + "\"").WaitForExit();
            // Waits at most 20 s for the script to exit and does not check whether it did.
            proc.WaitForExit(20000);
        }
    }

    // A response; for an HTML form page, the values a browser would post back.
    public sealed class Reply
    {
        public readonly Uri Url;
        public readonly byte[] Body;
        public readonly string Html;
        public readonly Dictionary<string, string> Fields = new Dictionary<string, string>();
        public readonly List<string> FileInputs = new List<string>();

        public Reply(HttpResponseMessage r)
        {
            // Every Get and Post goes through here, so a non-200 reply fails the test at the
            // request that caused it.
            Assert.Equal(HttpStatusCode.OK, r.StatusCode);
            Url = r.RequestMessage.RequestUri;
            Body = r.Content.ReadAsByteArrayAsync().Result;
            Html = System.Text.Encoding.UTF8.GetString(Body);
            // A regex scan rather than an HTML parser: Attr only finds double-quoted attributes
            // preceded by whitespace.
            foreach (Match m in Regex.Matches(Html, "<input [^>]*>"))
            {
                string type = Attr(m.Value, "type"), name = Attr(m.Value, "name");
                // Nameless inputs and any tag containing "disabled=" anywhere, even inside a
                // value, are skipped.
                if (name == null || m.Value.Contains("disabled=")) continue;
                // Text and hidden inputs always count, radios and checkboxes only when checked,
                // and a later tag with the same name overwrites an earlier one; submit buttons are
                // not collected, since Post adds the pressed one.
                if (type == "file") FileInputs.Add(name);
                else if (type == "hidden" || type == "text" || ((type == "radio" || type == "checkbox") && m.Value.Contains("checked=")))
                    Fields[name] = Attr(m.Value, "value") ?? (type == "checkbox" ? "on" : "");
            }
            // Singleline lets the lazy .*? span lines, ending at the first closing tag.
            foreach (Match m in Regex.Matches(Html, "<select [^>]*>(.*?)</select>", RegexOptions.Singleline))
            {
                if (m.Value.Contains("disabled=")) continue;
                var opts = Regex.Matches(m.Groups[1].Value, "<option[^>]*>").Cast<Match>().Select(o => o.Value).ToList();
                // Falls back to the first option when none is marked selected, so a select yields
                // exactly one value.
                string sel = opts.FirstOrDefault(o => o.Contains("selected=")) ?? opts.FirstOrDefault();
                // An option without a value attribute stores null, which Post later leaves out.
                if (sel != null) Fields[Attr(m.Value, "name")] = Attr(sel, "value");
            }
        }

        internal static string Attr(string tag, string name)
        {
            // For a tag containing value="1&amp;2", Attr(tag, "value") returns "1&2"; the first
            // match wins and the name is put into the pattern unescaped.
            var m = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"");
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
        }

        public string Value(string id) => Fields.TryGetValue(id, out string v) ? v : null;

        // Posts the form back as a browser does: all fields, one part per file input (empty unless given),
        // the pressed button (or an __EVENTTARGET for an AutoPostBack control) and the changed values.
        public Reply Post(WebHost host, string button, object changes = null, params (string input, string name, byte[] data, string type)[] files)
        {
            // A copy, so this Reply's Fields stay unchanged and the same reply can be posted again
            // with other changes.
            var form = new Dictionary<string, string>(Fields);
            if (button != null) form[button] = "x";
            // Each public property of the anonymous object sets the field of the same name; new {
            // chk = (string)null } stores null, which the next step drops, unchecking that box.
            if (changes != null)
                foreach (var p in changes.GetType().GetProperties()) form[p.Name] = p.GetValue(changes)?.ToString();
            var content = new MultipartFormDataContent();
            foreach (var kv in form.Where(kv => kv.Value != null)) content.Add(new StringContent(kv.Value), "\"" + kv.Key + "\"");
            foreach (string input in FileInputs)
            {
                // With no tuple for this input the default has null members, giving an empty part
                // with an empty file name and application/octet-stream.
                var f = files.FirstOrDefault(x => x.input == input);
                var part = new ByteArrayContent(f.data ?? new byte[0]);
                part.Headers.ContentDisposition = new ContentDispositionHeaderValue("form-data") { Name = "\"" + input + "\"", FileName = "\"" + (f.name ?? "") + "\"" };
                part.Headers.ContentType = new MediaTypeHeaderValue(f.type ?? "application/octet-stream");
                content.Add(part);
            }
            // Posts to the URL this reply came from.
            return new Reply(host.Http.PostAsync(Url, content).Result);
        }
    }
}
