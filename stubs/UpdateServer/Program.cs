// Stand-in for the maker's update server: answers the update checks with the newest versions of a data file,
// the exchange-rate download with the rates of rates.ini and the newsletter sign-up (into newsletter.txt), over HTTP
// on 127.0.0.1.
using System;

namespace UpdateServer
{
	public static class Program
	{
		/// <summary>
		/// UpdateServer.exe [port] [data file]; defaults 3001 and updates.ini beside the program.
		/// </summary>
		public static void Main(string[] args)
		{
			int nPort = args.Length > 0 ? int.Parse(args[0]) : 3001;
			string sDataFile = args.Length > 1 ? args[1]
				: System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "updates.ini");
			using (VersionServer aServer = new VersionServer(sDataFile, nPort))
			{
				Console.WriteLine("Update server stand-in at " + aServer.Url + " (Enter ends it)");
				Console.ReadLine();
			}
		}
	}
}
