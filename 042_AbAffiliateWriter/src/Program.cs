/*
 * Takes a storage path, a storage kind and a file name from the command line, pulls an affiliate
 * id out of the file name and stores it under "Affiliate" via SettingsKeeper. A wrong argument
 * count, an empty path or any exception ends the program silently.
 */
using System.IO;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;

namespace AbAffiliateWriter
{
	class Program
	{
		static void Main(string[] args)
		{
			try
			{
				if (args == null || args.Length != 3)
				{
					return;
				}

				string vDbPath = args[0];
				string vManagerType = args[1];
				string vFileName = args[2];

				ManagerType vType;
				SettingsKeeper vKeeper;
				string vPid;

				// Any unrecognised storage kind falls back to XML.
				switch (vManagerType)
				{
					case "xml":
						vType = ManagerType.XML;
						break;
					case "ini":
						vType = ManagerType.INI;
						break;
					case "registry":
						vType = ManagerType.Registry;
						break;
					case "msaccess":
						vType = ManagerType.MSAccess;
						break;
					default:
						vType = ManagerType.XML;
						break;
				}

				if (string.IsNullOrEmpty(vDbPath))
				{
					return;
				}

				vKeeper = new SettingsKeeper(vType, vDbPath, true);

				// Drops the directory part, so hyphens in folder names are never matched.
				vFileName = Path.GetFileName(vFileName);
				vPid = "";
				// The greedy leading .* makes the group start after the last hyphen before ".exe",
				// so "setup-a-42.exe" gives "42".
				System.Text.RegularExpressions.Regex vMatcher = new System.Text.RegularExpressions.Regex(".*-(?<affiliate>.*)\\.exe");
				System.Text.RegularExpressions.Match vMatch = vMatcher.Match(vFileName);
				if (vMatch.Success)
				{
					vPid = vMatch.Groups["affiliate"].Value;
				}

				// With no match, the key is still written with an empty string.
				vKeeper.SetEntry("Affiliate", vPid);
			}
			catch {}
		}
	}
}
