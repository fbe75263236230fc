/*
 * Uploads a local file through MainForm's Upload button and checks what loopback FTP and HTTP
 * servers received. Each test gets its own temporary folder, form and file from the constructor,
 * and starts its servers with python3. Dispose kills the servers and deletes the folder. Tests in
 * the assembly run one at a time because of the CollectionBehavior attribute.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using NetXtp;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace NetXtp.Tests
{
	// The Upload job: MainForm's own Upload button (DoUpload through netlib30) against loopback servers the test
	// starts: Debian's pyftpdlib, and http_receiver.py as the HTTP receiver and as a proxy.
	public class UploadTests : IDisposable
	{
		readonly string dir = Path.Combine(Path.GetTempPath(), "netxtp002-" + Path.GetRandomFileName());
		readonly List<Process> servers = new List<Process>();
		readonly MainForm frm = new MainForm();
		readonly string file;

		public UploadTests()
		{
			Directory.CreateDirectory(Path.Combine(dir, "ftp"));
			file = Path.Combine(dir, "local.txt");
			File.WriteAllText(file, "uploaded content");
			frm.Show();
		}

		static T F<T>(object o, string name)
		{
			return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
		}

		void Set(string box, string text) { F<TextBox>(frm, box).Text = text; }

		Process Start(string args)
		{
			var psi = new ProcessStartInfo("/usr/bin/python3", args);
			psi.UseShellExecute = false;
			psi.RedirectStandardInput = psi.RedirectStandardOutput = psi.RedirectStandardError = true;
			Process p = Process.Start(psi);
			servers.Add(p);
			return p;
		}

		int StartFtp()
		{
			// Port 0 lets the server pick a free port; -w allows writes, and the user and password
			// are the ones the tests log in with.
			Process p = Start("-m pyftpdlib -i 127.0.0.1 -p 0 -w -d " + dir + "/ftp -u tester -P secret");
			string line;
			// The server's log goes to standard error, and its start line is the one that names
			// the port.
			while (!(line = p.StandardError.ReadLine()).Contains(">>> starting"))
				;
			// Standard error keeps being drained in the background so that the server does not
			// block on a full pipe.
			Task.Run(() => p.StandardError.ReadToEnd());
			// The port is the text after the line's third colon, up to the next comma.
			return int.Parse(line.Split(':')[3].Split(',')[0]);
		}

		// http_receiver.py writes each request it gets as <dir>/<name>N.txt.
		int StartHttp(string name)
		{
			// The receiver prints its port as the first line of its standard output.
			return int.Parse(Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "http_receiver.py") + " " + dir + " " + name).StandardOutput.ReadLine());
		}

		string Upload()
		{
			// The status label is read as soon as PerformClick returns.
			F<Button>(frm, "btnUpload").PerformClick();
			return F<Label>(frm, "lblStatus").Text;
		}

		// Clicks an Add button and fills in the AddItemDlg it opens.
		void Add(string button, string name, string value)
		{
			// The fill is hooked to Application.Idle before the click, so it can run while the
			// click is still under way. It unhooks itself on the first visible AddItemDlg, so each
			// call fills one dialog.
			EventHandler fill = null;
			fill = (s, e) =>
			{
				foreach (Form f in Application.OpenForms)
					if (f is AddItemDlg && f.Visible)
					{
						Application.Idle -= fill;
						F<TextBox>(f, "txtName").Text = name;
						F<TextBox>(f, "txtValue").Text = value;
						F<Button>(f, "btnOK").PerformClick();
						return;
					}
			};
			Application.Idle += fill;
			F<Button>(frm, button).PerformClick();
		}

		void UseHttp(int port)
		{
			F<RadioButton>(frm, "rdoHTTP").Checked = true;
			Set("txtAddress", "127.0.0.1/upload");
			F<NumericUpDown>(frm, "udPort").Value = port;
			Set("txtField", "upfile");
			Set("txtFile", file);
			Set("txtRemote", "remote.txt");
		}

		[Fact]
		public void FtpUploadStoresTheFile()
		{
			int port = StartFtp();
			Set("txtAddress", "127.0.0.1");
			F<NumericUpDown>(frm, "udPort").Value = port;
			Set("txtAccountName", "tester");
			Set("txtPassword", "secret");
			Set("txtFile", file);
			Set("txtRemote", "in/passive.txt");
			F<CheckBox>(frm, "chkPassiveMode").Checked = true;
			// The passive upload goes into a subfolder, and the active one to the FTP root.
			Assert.Equal("Result: OK", Upload());
			Assert.Equal("uploaded content", File.ReadAllText(Path.Combine(dir, "ftp/in/passive.txt")));

			F<CheckBox>(frm, "chkPassiveMode").Checked = false;
			Set("txtRemote", "active.txt");
			Assert.Equal("Result: OK", Upload());
			Assert.Equal("uploaded content", File.ReadAllText(Path.Combine(dir, "ftp/active.txt")));
		}

		[Fact]
		public void HttpUploadPostsFieldsHeaderAndFile()
		{
			UseHttp(StartHttp("req"));
			Add("btnAdd", "title", "Report");
			Add("btnAdd", "year", "2024");
			Add("btnHeaderAdd", "X-Upload-Token", "abc123");
			Assert.Equal("Result: OK", Upload());
			string req = File.ReadAllText(Path.Combine(dir, "req0.txt"));
			Assert.StartsWith("POST /upload HTTP/1.1", req);
			Assert.Contains("\nX-Upload-Token: abc123\n", req);
			Assert.Contains("\nPart title: Report\n", req);
			Assert.Contains("\nPart year: 2024\n", req);
			Assert.Contains("\nPart upfile file remote.txt: uploaded content", req);
			// The header appears only among the request headers and not as a form part.
			Assert.DoesNotContain("Part X-Upload-Token", req);
		}

		[Fact]
		public void HttpUploadGoesThroughTheProxySetInTheForm()
		{
			int port = StartHttp("req");
			UseHttp(port);
			F<CheckBox>(frm, "chkUseProxy").Checked = true;
			F<CheckBox>(frm, "chkUseDefProxySet").Checked = false;
			Set("txtProxyAddress", "127.0.0.1");
			F<NumericUpDown>(frm, "udProxyPort").Value = StartHttp("proxy");
			Set("txtProxyUser", "pu");
			Set("txtProxyPassword", "pp");
			Assert.Equal("Result: OK", Upload());
			string via = File.ReadAllText(Path.Combine(dir, "proxy0.txt"));
			// Through a proxy the request line carries the absolute URL of the target server.
			Assert.StartsWith("POST http://127.0.0.1:" + port + "/upload HTTP/1.1", via);
			// Basic credentials are the Base64 of "user:password", here "pu:pp".
			Assert.Contains("Proxy-Authorization: Basic " + Convert.ToBase64String(Encoding.ASCII.GetBytes("pu:pp")), via);
			Assert.Contains("\nPart upfile file remote.txt: uploaded content", File.ReadAllText(Path.Combine(dir, "req0.txt")));
		}

		[Fact]
		public void FailedUploadsShowTheLibraryErrorText()
		{
			Set("txtAddress", "127.0.0.1");
			F<NumericUpDown>(frm, "udPort").Value = StartFtp();
			Set("txtAccountName", "tester");
			Set("txtPassword", "wrong");
			Set("txtFile", file);
			Assert.Equal("Result: Login denied", Upload());

			Set("txtFile", Path.Combine(dir, "missing.txt"));
			Assert.Equal("Result: Cannot open the file", Upload());

			// The port is taken and then freed, so nothing listens on it when the upload connects.
			var l = new TcpListener(IPAddress.Loopback, 0);
			l.Start();
			UseHttp(((IPEndPoint)l.LocalEndpoint).Port);
			l.Stop();
			Assert.Equal("Result: Couldn't connect to server", Upload());
		}

		public void Dispose()
		{
			frm.Dispose();
			foreach (Process p in servers)
			{
				// Each server is waited on after the kill, so that no server still holds files
				// when the folder is deleted.
				p.Kill();
				p.WaitForExit();
			}
			Directory.Delete(dir, true);
		}
	}
}
