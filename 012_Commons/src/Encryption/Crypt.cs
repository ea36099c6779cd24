/*
 * Encrypts strings to Base64 with Triple DES keyed from a password and decrypts them again. It
 * also derives a license type from a chained MD5 hash over the executables in the program's
 * startup folder. CreateLowerRoundRectangle computes that hash on first use, caches it in
 * hashValue and maps it to a LicenseTypeEnum. Some values also change feature flags in
 * StaticDataManager and set cb, which IsForZalneTia returns. An unrecognized hash or any error
 * stops the application. DaysSinceInstallation reads a start date from the settings keeper, or
 * records it on first use.
 */
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System;
using Commons.DataManager;
using Commons.Helper;
using AlbeLix.Enums;
using Microsoft.Win32;

namespace Commons.Encryption
{
	public class Crypt
	{
		/// <summary>
		/// Placeholder that the first CreateLowerRoundRectangle call replaces with the computed
		/// hash; later calls reuse the cached value.
		/// </summary>
		private static string hashValue = "(Cleanup for trucecrypt)";

		public static bool IsForZalneTia
		{
			// The license mapping runs on every read, so cb is set before it is returned.
			get
			{
				CreateLowerRoundRectangle();
				return cb;
			}
		}


		public static string EncryptMessage(string plainMessage, string password)
		{
			TripleDESCryptoServiceProvider tripleDes = new TripleDESCryptoServiceProvider();
			// Encryption and decryption build the key and IV the same way, so a message only
			// decrypts with the password it was encrypted with.
			tripleDes.IV = new byte[8];
			PasswordDeriveBytes pdb = new PasswordDeriveBytes(password, new byte[0]);
			tripleDes.Key = pdb.CryptDeriveKey("TripleDES", "SHA1", 128, new byte[8]);

			MemoryStream ms = new MemoryStream(plainMessage.Length * 2);
			CryptoStream encStream = new CryptoStream(ms, tripleDes.CreateEncryptor(), CryptoStreamMode.Write);
			byte[] plainBytes = Encoding.UTF8.GetBytes(plainMessage);
			encStream.Write(plainBytes, 0, plainBytes.Length);
			// FlushFinalBlock writes the padded last block. The buffer is read before Close
			// because closing the CryptoStream also closes the MemoryStream.
			encStream.FlushFinalBlock();
			byte[] encryptedBytes = new byte[ms.Length];
			ms.Position = 0;
			ms.Read(encryptedBytes, 0, (int)ms.Length);
			encStream.Close();
			return Convert.ToBase64String(encryptedBytes);
		}

		public static string DecryptMessage(string encryptedBase64, string password)
		{
			TripleDESCryptoServiceProvider tripleDes = new TripleDESCryptoServiceProvider();
			tripleDes.IV = new byte[8];
			PasswordDeriveBytes pdb = new PasswordDeriveBytes(password, new byte[0]);
			tripleDes.Key = pdb.CryptDeriveKey("TripleDES", "SHA1", 128, new byte[8]);

			// Text that is not valid Base64 throws FormatException here. A wrong password usually
			// fails at FlushFinalBlock with a CryptographicException.
			byte[] encryptedBytes = Convert.FromBase64String(encryptedBase64);

			MemoryStream ms = new MemoryStream(encryptedBase64.Length);
			CryptoStream decStream = new CryptoStream(ms, tripleDes.CreateDecryptor(), CryptoStreamMode.Write);
			decStream.Write(encryptedBytes, 0, encryptedBytes.Length);
			decStream.FlushFinalBlock();
			byte[] plainBytes = new byte[ms.Length];
			ms.Position = 0;
			ms.Read(plainBytes, 0, (int)ms.Length);
			decStream.Close();

			return Encoding.UTF8.GetString(plainBytes);
		}
		private static bool cb;
		/// <summary>
		/// Compares the cached hash with fixed values and returns the matching license type. The
		/// last group also turns every feature except the anti-Google-spy one off.
		/// </summary>
		public static LicenseTypeEnum CreateLowerRoundRectangle()
		{
			try
			{
				if (hashValue.Equals("(Cleanup for trucecrypt)"))
				{
					hashValue = ComputeProgramFilesHash();
				}
				if (hashValue.Equals("9c2cca6d200fd8a1a0da31876986b056"))
				{
					return AlbeLix.Enums.LicenseTypeEnum.FromWebsite; // From Website
				}
				if (hashValue.Equals("0c1efd314a94df796b3f2bcf29ab4e1f"))
				{
					return AlbeLix.Enums.LicenseTypeEnum.FromTrial; // From trial
				}
				if (hashValue.Equals("9dad10c5ac01a43ec991616021c72034") || hashValue.Equals("274c52fe2264d3c646b073b5dd6898b0") || hashValue.Equals("c561ff9a3e9f1f443fc73abec9e78d5c"))
				{
					cb = hashValue.Equals("274c52fe2264d3c646b073b5dd6898b0") || hashValue.Equals("c561ff9a3e9f1f443fc73abec9e78d5c");
					return AlbeLix.Enums.LicenseTypeEnum.FromReseller; // From Reseller
				}
				if (hashValue.Equals("c7cc26e03c3f963707ac5306fe161984"))
				{
					return AlbeLix.Enums.LicenseTypeEnum.FromDownloadSite; // from Download site
				}
				if (hashValue.Equals("34d75c77208fc1a6a601b0897cf3c7e7"))
				{
					return AlbeLix.Enums.LicenseTypeEnum.FromDemo; // from Demo key
				}
				if (hashValue.Equals("d1201c176d186037f9775b284b265329") || hashValue.Equals("e56c709256d24a7e8aa7b9b572f25cdc") || hashValue.Equals("2febcb2ca39c56c2a16a06e8cedbeb75"))
				{
					StaticDataManager.EnableAntiGooleSpy = true;
					StaticDataManager.EnableOnlyAntiGooleSpy = true;
					StaticDataManager.EnableClenup = StaticDataManager.EnableBackup = StaticDataManager.EnableAntiSpy = StaticDataManager.EnableScheduling = false;
					cb = hashValue.Equals("e56c709256d24a7e8aa7b9b572f25cdc");
					if (hashValue.Equals("2febcb2ca39c56c2a16a06e8cedbeb75"))
					{
						return AlbeLix.Enums.LicenseTypeEnum.FromTrial;
					}
					return cb ? AlbeLix.Enums.LicenseTypeEnum.FromReseller : AlbeLix.Enums.LicenseTypeEnum.FromDownloadSite; // Free only AntiGoogleSpy
				}
				// No value matched: every operation is told to stop and the application exits. A
				// value is still returned because the signature requires one.
				StaticDataManager.StopAll = true;
				System.Windows.Forms.Application.Exit();
				return AlbeLix.Enums.LicenseTypeEnum.FromDownloadSite;
			}
			catch (Exception ex)
			{
				Logger.HandleFatalException(ex);
				StaticDataManager.StopAll = true;
				System.Windows.Forms.Application.Exit();
				return AlbeLix.Enums.LicenseTypeEnum.FromDownloadSite;
			}
		}

		/// <summary>
		/// File names are sorted so the hash does not depend on the order the directory listing
		/// returns. Each file ending in ".exe" (case-sensitive) is run through HashFile fifteen
		/// times, each round feeding in the previous result. The chain is returned as hexadecimal
		/// text without dashes.
		/// </summary>
		private static string ComputeProgramFilesHash()
		{
			string me = System.Windows.Forms.Application.StartupPath;
			string[] files = Directory.GetFiles(me);
			Array.Sort<string>(files);
			byte[] hashMe = new byte[0];
			foreach (string f in files)
			{
				if (f.EndsWith(".exe"))
				{
					for (int i = 0; i < 15; i++)
					{
						hashMe = HashFile(f, hashMe);
					}
				}

			}
			string endstring = BitConverter.ToString(hashMe).Replace("-", "");
			return endstring;
		}

		/// <summary>
		/// Returns MD5 of this file's MD5 followed by the previous chain bytes. Example: with an
		/// empty chain the input is just the 16-byte file hash; after that it is 32 bytes. The
		/// stream is closed in finally even if hashing throws.
		/// </summary>
		private static byte[] HashFile(string filename, byte[] FirstHash)
		{
			FileStream fs = File.OpenRead(filename);
			try
			{
				MD5CryptoServiceProvider md5Prov =
				   new MD5CryptoServiceProvider();

				// Hash the contents of the file

				byte[] fBytes =
				   md5Prov.ComputeHash(fs);

				// Concatenate the hash of this file with that of the previous

				byte[] concatHash = new byte[fBytes.Length + FirstHash.Length];
				for (int i = 0; i < fBytes.Length; i++)
				{
					concatHash[i] = fBytes[i];
				}

				int offset = fBytes.Length;

				for (int i = 0; i < FirstHash.Length; i++)
				{
					concatHash[i + offset] = FirstHash[i];
				}
				return md5Prov.ComputeHash(concatHash);
			}
			finally
			{
				fs.Close();
			}
		}


		public static int DaysSinceInstallation()
		{
			try
			{
				TimeSpan startTimeSpan = DateTimeHelper.GetTimeSpan("Startdate", StaticSettingsKeeper.Settings.sk);
				// A zero span means no start date is stored, so today is saved as the start date
				// and the first day counts as 0.
				if (startTimeSpan.TotalMilliseconds == 0)
				{
					// was not setted so set now and return 0
					DateTimeHelper.SaveCurrentDate("Startdate", StaticSettingsKeeper.Settings.sk);
					return 0;
				}
				DateTime timestmp = DateTimeHelper.GetTimeStamp("Startdate", StaticSettingsKeeper.Settings.sk);
				// A stored date in a later year, or later in the same year, means the clock is set
				// before the start date, and 999 is returned. Example: start 10 March, today 5
				// March of the same year gives 999.
				if (timestmp.Year > DateTime.Now.Year)
				{
					//system time changed to before installation
					return 999;
				}
				else if (timestmp.Year == DateTime.Now.Year)
				{
					if (timestmp.DayOfYear > DateTime.Now.DayOfYear)
					{
						//system time changed to before installation
						return 999;
					}
				}
				return startTimeSpan.Days;
			}
			catch (Exception ex)
			{
				// On any error the program stops, and 999 is returned as the day count.
				Logger.HandleFatalException(ex);
				StaticDataManager.StopAll = true;
				System.Windows.Forms.Application.Exit();
				return 999;
			}
		}
	}
}
