// Stand-in for the maker's update server, over HTTP on 127.0.0.1: a GET of <address><program name> (DigitalPro's
// Check for Updates, VelroRix's ManualUpdateCheck) is answered with the "Key=Value" lines that the data file holds
// under [<program name>]: Version, the newest version, and for VelroRix SettingsVersion and DownloadURL. A name the
// file doesn't hold is answered 404 Not Found. The file is read at each request, so an edit counts at once.
// It stands in as well for the exchange-rate service (007's RateUpdater): a GET of <address>rates?base=<currency> is
// answered with the JSON {"base":..,"date":..,"rates":{"EUR":0.91,..}} of the rates that rates.ini beside the data file
// holds under [<currency>], 404 for a base it doesn't hold; and for the newsletter sign-up (AbNewsletterAbo): a POST of
// email=<address> to <address>newsletter is appended with its date to newsletter.txt beside the data file, an address
// without "@" is refused with 400 Bad Request.
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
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
				string sName = Uri.UnescapeDataString(aContext.Request.Url.AbsolutePath.Substring(1));
				string sAnswer = sName == "rates" ? _Rates(aContext.Request.QueryString["base"])
					: sName == "newsletter" ? _SignUp(aContext.Request) : _Lines(m_sDataFile, sName);
				if (sAnswer == null)
					aContext.Response.StatusCode = sName == "newsletter" ? 400 : 404;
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
		/// The rates against sBase in rates.ini as JSON, or null where it holds no such base.
		/// </summary>
		private string _Rates(string sBase)
		{
			string sRatesFile = Path.Combine(Path.GetDirectoryName(m_sDataFile), "rates.ini");
			string sLines = _Lines(sRatesFile, sBase);
			return sLines == null ? null : "{\"base\":\"" + sBase + "\",\"date\":\"" + File.GetLastWriteTime(sRatesFile).ToString("yyyy-MM-dd")
				+ "\",\"rates\":{" + Regex.Replace(sLines, "(.*?)=(.*)\n", "\"$1\":$2,").TrimEnd(',') + "}}";
		}

		/// <summary>
		/// Appends the posted address with the date to newsletter.txt; null for an address without "@".
		/// </summary>
		private string _SignUp(HttpListenerRequest aRequest)
		{
			string sEmail = WebUtility.UrlDecode(new StreamReader(aRequest.InputStream).ReadToEnd().Replace("email=", ""));
			if (!sEmail.Contains("@"))
				return null;
			File.AppendAllText(Path.Combine(Path.GetDirectoryName(m_sDataFile), "newsletter.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + sEmail + "\n");
			return "";
		}

		/// <summary>
		/// The "Key=Value" lines under [sName] in sFile, or null where it holds no such section.
		/// </summary>
		private string _Lines(string sFile, string sName)
		{
			StringBuilder aLines = null;
			foreach (string sLine in File.ReadAllLines(sFile))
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
