// Stand-in for the maker's update server, over HTTP on 127.0.0.1: a GET of <address><program name> (DigitalPro's
// Check for Updates, VelroRix's ManualUpdateCheck) is answered with the "Key=Value" lines that the data file holds
// under [<program name>]: Version, the newest version, and for VelroRix SettingsVersion and DownloadURL. A name the
// file doesn't hold is answered 404 Not Found. The file is read at each request, so an edit counts at once.
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;

namespace UpdateServer
{
	public class VersionServer : IDisposable
	{
		private readonly string m_sDataFile;
		private readonly HttpListener m_aListener = new HttpListener();

		public VersionServer(string sDataFile, int nPort)
		{
			m_sDataFile = sDataFile;
			Url = "http://127.0.0.1:" + nPort + "/";
			m_aListener.Prefixes.Add(Url);
			m_aListener.Start();
			new Thread(_Serve) { IsBackground = true }.Start();
		}

		public string Url { get; private set; }

		public void Dispose()
		{
			m_aListener.Close();
		}

		private void _Serve()
		{
			while (m_aListener.IsListening)
			{
				HttpListenerContext aContext;
				try { aContext = m_aListener.GetContext(); }
				catch (Exception) { return; }
				string sAnswer = _Lines(Uri.UnescapeDataString(aContext.Request.Url.AbsolutePath.Substring(1)));
				if (sAnswer == null)
					aContext.Response.StatusCode = 404;
				else
				{
					byte[] vbAnswer = Encoding.UTF8.GetBytes(sAnswer);
					aContext.Response.ContentType = "text/plain; charset=utf-8";
					aContext.Response.OutputStream.Write(vbAnswer, 0, vbAnswer.Length);
				}
				aContext.Response.Close();
			}
		}

		/// <summary>
		/// The "Key=Value" lines under [sName] in the data file, or null where it holds no such section.
		/// </summary>
		private string _Lines(string sName)
		{
			StringBuilder aLines = null;
			foreach (string sLine in File.ReadAllLines(m_sDataFile))
			{
				string s = sLine.Trim();
				if (s.StartsWith("[") && s.EndsWith("]"))
				{
					if (aLines != null)
						break;
					if (s.Substring(1, s.Length - 2) == sName)
						aLines = new StringBuilder();
				}
				else if (aLines != null && s.Contains("="))
					aLines.Append(s).Append('\n');
			}
			return aLines == null ? null : aLines.ToString();
		}
	}
}
