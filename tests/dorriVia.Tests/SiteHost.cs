/*
 * Starts an example site as a bash child process running run-site on a free loopback port and
 * waits until it answers. After that it sends GETs and form postbacks to the site, and Dispose
 * stops the process.
 */
using System;
using System.Collections.Specialized;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace dorriVia.Tests
{
	/// <summary>
	/// A site served by the README's own start command (./run-site SITE PORT) on a free loopback port.
	/// </summary>
	public sealed class SiteHost : IDisposable
	{
		public readonly string BaseUrl;
		private readonly Process Server;

		public SiteHost(string siteFolder)
		{
			string root = AppDomain.CurrentDomain.BaseDirectory;
			while(!File.Exists(Path.Combine(root, "run-site"))) root = Path.GetDirectoryName(root);
			// Port 0 makes the system pick a free port; the listener stops at once so the server
			// can bind that port.
			TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
			listener.Start();
			int port = ((IPEndPoint)listener.LocalEndpoint).Port;
			listener.Stop();
			BaseUrl = "http://127.0.0.1:" + port + "/";
			ProcessStartInfo start = new ProcessStartInfo("bash", "run-site " + siteFolder + " " + port);
			start.WorkingDirectory = root;
			start.UseShellExecute = false;
			Server = Process.Start(start);
			// An error response other than 502 Bad Gateway means the site itself answered, so the
			// wait ends. Failed connections and 502s are retried every 500 ms, up to 120 times. A
			// later failure, or any other exception, stops the server and is rethrown.
			for(int i = 0; ; i++)
			{
				try { new WebClient().DownloadString(BaseUrl + "Web.config"); }
				catch(WebException e) when (e.Response != null && ((HttpWebResponse)e.Response).StatusCode != HttpStatusCode.BadGateway) { return; }
				catch(WebException) when (i < 120) { Thread.Sleep(500); }
				catch { Dispose(); throw; }
			}
		}

		public string Get(string path)
		{
			return new WebClient().DownloadString(BaseUrl + path);
		}

		/// <summary>
		/// Posts the page back as the browser does: its hidden fields, the event target and argument,
		/// and any other fields given.
		/// </summary>
		public string PostBack(string path, string page, string target, string argument, params string[] fields)
		{
			NameValueCollection form = new NameValueCollection();
			// Copies each hidden field whose name starts with two underscores, decoding HTML
			// entities in its value as a browser would.
			foreach(Match m in Regex.Matches(page, "<input type=\"hidden\" name=\"(__\\w+)\" id=\"\\w+\" value=\"([^\"]*)\""))
				form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
			form["__EVENTTARGET"] = target;
			form["__EVENTARGUMENT"] = argument;
			// Extra fields come as name, value pairs, which is why i steps by 2.
			for(int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
			return Encoding.UTF8.GetString(new WebClient().UploadValues(BaseUrl + path, form));
		}

		public void Dispose()
		{
			// Sends SIGTERM so run-site can stop what it started, then waits up to 10 s for it to
			// exit.
			Process.Start("kill", "-TERM " + Server.Id).WaitForExit();
			Server.WaitForExit(10000);
		}
	}
}
