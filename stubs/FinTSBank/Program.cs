// Stand-in for a bank's FinTS server: serves the accounts and bookings of a data file over HTTP on 127.0.0.1.
using System;

namespace FinTSBank
{
	public static class Program
	{
		/// <summary>
		/// FinTSBank.exe [port] [data file]; defaults 3000 and bank.xml beside the program.
		/// </summary>
		public static void Main(string[] args)
		{
			int nPort = args.Length > 0 ? int.Parse(args[0]) : 3000;
			string sDataFile = args.Length > 1 ? args[1]
				: System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bank.xml");
			using (BankServer aServer = new BankServer(BankData.Load(sDataFile), nPort))
			{
				Console.WriteLine("FinTS stand-in bank at " + aServer.Url + " (Enter ends it)");
				Console.ReadLine();
			}
		}
	}
}
