/*
 * Exercises the mail form's Send button end to end against a loopback SMTP server run as a Python
 * script. Each test gets its own temp folder and a shown MainForm. StartServer launches the script
 * with that folder and an optional credential argument, and reads the port from the first line the
 * script prints. Tests fill the form's private controls by reflection through F and Set, click
 * Send, and read the status label. They then inspect the message files the server writes into the
 * folder. Dispose clears the environment variables, closes the form, kills each started server and
 * deletes the folder.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using NetMail;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace NetMail.Tests
{
	// The Send job: MainForm's own Send button (DoSendEmail through netlib30) against a loopback SMTP server
	// (smtp_server.py of the 006 tests) that the test starts; the received message is read back from its files.
	public class SendTests : IDisposable
	{
		/// <summary>
		/// The random name gives each test a fresh folder. xUnit creates a new instance of the
		/// class for every test, so the constructor and Dispose run around each one.
		/// </summary>
		readonly string dir = Path.Combine(Path.GetTempPath(), "netmail009-" + Path.GetRandomFileName());
		readonly List<Process> servers = new List<Process>();
		readonly MainForm frm = new MainForm();

		public SendTests()
		{
			Directory.CreateDirectory(dir);
			frm.Show();
		}

		/// <summary>
		/// Reads a non-public instance field of the form by name and casts it to the type the
		/// caller names.
		/// </summary>
		T F<T>(string name)
		{
			return (T)typeof(MainForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(frm);
		}

		void Set(string box, string text) { F<TextBox>(box).Text = text; }

		// Starts the server (args: an optional "user:password" it requires) and returns its port.
		int StartServer(string args = "")
		{
			// The script receives the message folder first and then the optional argument. An
			// empty args value only leaves a trailing space.
			var psi = new ProcessStartInfo("/usr/bin/python3", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py") + " " + dir + " " + args);
			psi.UseShellExecute = false;
			psi.RedirectStandardInput = true;
			psi.RedirectStandardOutput = true;
			Process p = Process.Start(psi);
			servers.Add(p);
			// Blocks until the server prints its first line and parses that line as the port.
			// Nothing is sent before the server has reported it.
			return int.Parse(p.StandardOutput.ReadLine());
		}

		string Send()
		{
			// PerformClick runs the click handler synchronously, so the status label already holds
			// the outcome when it is read. This relies on the form having been shown in the
			// constructor.
			F<Button>("btnSend").PerformClick();
			return F<Label>("lblStatus").Text;
		}

		void UseSmtp(int port, string user, string password)
		{
			F<RadioButton>("rdoSmtp").Checked = true;
			Set("txtName", "127.0.0.1");
			F<NumericUpDown>("udPort").Value = port;
			F<CheckBox>("chkReqAuth").Checked = true;
			Set("txtAccountName", user);
			Set("txtPassword", password);
		}

		[Fact]
		public void SmtpSendWithLoginDeliversTheMessage()
		{
			// The server requires this user and password, which UseSmtp passes to the form below.
			int port = StartServer("tester:secret");
			string attachment = Path.Combine(dir, "notes.txt");
			File.WriteAllText(attachment, "attached text");
			UseSmtp(port, "tester", "secret");
			Set("txtFrom", "Sender <me@example.org>");
			Set("txtTo", "a@example.org; Bob <b@example.org>");
			Set("txtCC", "c@example.org");
			Set("txtBCC", "d@example.org");
			Set("txtSubj", "Monthly report");
			Set("txtContent", "First line\r\nSecond line");
			Set("txtFile", attachment);

			Assert.Equal("Result: OK", Send());
			string msg = File.ReadAllText(Path.Combine(dir, "mail0.txt"));
			Assert.Contains("MAIL FROM: me@example.org", msg);
			// Every To, Cc and Bcc address appears among the envelope recipients with display
			// names stripped. The Bcc address must still be absent from the headers.
			Assert.Contains("RCPT TO: a@example.org, b@example.org, c@example.org, d@example.org", msg);
			Assert.Contains("From: Sender <me@example.org>", msg);
			Assert.Contains("To: a@example.org, Bob <b@example.org>", msg);
			Assert.Contains("Cc: c@example.org", msg);
			Assert.DoesNotContain("Bcc:", msg);
			Assert.Contains("Subject: Monthly report", msg);
			// The CRLF in the content must reach the server unchanged.
			Assert.Contains("Text: First line\r\nSecond line", msg);
			Assert.Contains("Attachment notes.txt: attached text", msg);
		}

		[Fact]
		public void FailedSendsShowTheLibraryErrorText()
		{
			int port = StartServer("tester:secret");
			UseSmtp(port, "tester", "wrong");
			Set("txtTo", "a@example.org");
			// A wrong password shows the library's login error text.
			Assert.Equal("Result: Login denied", Send());

			// The second flag requires STARTTLS, which this server does not offer.
			Set("txtPassword", "secret");
			F<CheckBox>("chkLogonSecure").Checked = true;
			Assert.Equal("Result: Requested SSL level failed", Send());

			// Port 0 lets the system pick a free port. Stopping the listener leaves that port
			// closed, so the form's connection attempt fails.
			var l = new TcpListener(IPAddress.Loopback, 0);
			l.Start();
			F<NumericUpDown>("udPort").Value = ((IPEndPoint)l.LocalEndpoint).Port;
			l.Stop();
			Assert.Equal("Result: Couldn't connect to server", Send());
			// None of the three failed sends left a message file.
			Assert.Empty(Directory.GetFiles(dir, "mail*"));
		}

		[Fact]
		public void DefaultMailClientTakesTheMessage()
		{
			// Without a credential argument, this server takes mail without login.
			int port = StartServer();
			// The sendmail interface here is msmtp pointed at the loopback server.
			Environment.SetEnvironmentVariable("NETLIB30_SENDMAIL", "msmtp --host=127.0.0.1 --port=" + port + " --auth=off --tls=off");
			// The client command is a shell that writes each argument it receives on its own line
			// in client.args. The trailing word fills $0, so "$@" holds only the arguments the
			// library appends.
			Environment.SetEnvironmentVariable("NETLIB30_MAILCLIENT", "sh -c 'printf \"%s\\n\" \"$@\" > " + dir + "/client.args' client");
			Set("txtFrom", "me@example.org");
			Set("txtTo", "a@example.org");
			Set("txtCC", "c@example.org");
			Set("txtSubj", "Through the client");
			Assert.Equal("Result: OK", Send());
			string msg = File.ReadAllText(Path.Combine(dir, "mail0.txt"));
			Assert.Contains("RCPT TO: a@example.org, c@example.org", msg);
			Assert.Contains("Subject: Through the client", msg);

			// "Show mail client dialog" hands the mail to the desktop client's compose window instead.
			F<CheckBox>("chkShowClientDlg").Checked = true;
			Assert.Equal("Result: OK", Send());
			// The arguments in order are a UTF-8 flag, the Cc pair, the subject pair and then the
			// To address.
			Assert.Equal(new[] { "--utf8", "--cc", "c@example.org", "--subject", "Through the client", "a@example.org" },
				File.ReadAllLines(Path.Combine(dir, "client.args")));
			// No second message reached the server, so handing the mail to the client did not also
			// send it.
			Assert.False(File.Exists(Path.Combine(dir, "mail1.txt")));
		}

		public void Dispose()
		{
			// Setting the variables to null removes them from the process, so later tests do not
			// see them.
			Environment.SetEnvironmentVariable("NETLIB30_SENDMAIL", null);
			Environment.SetEnvironmentVariable("NETLIB30_MAILCLIENT", null);
			frm.Dispose();
			foreach (Process p in servers)
			{
				// Kill and then wait, so every server has exited before its folder is deleted.
				p.Kill();
				p.WaitForExit();
			}
			Directory.Delete(dir, true);
		}
	}
}
