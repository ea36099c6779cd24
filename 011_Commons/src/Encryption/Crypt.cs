using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.Helper;
using AbCommons.Enums;

namespace Commons.Encryption
{
    public class Crypt
    {
        #region Public Properties

        /// <summary>
        /// returns true if license is license key is for lite version
        /// </summary>
        public static bool IsLiteVersion
        {
            get 
            {
                CreateLowerRoundRectangle();
                return _isLiteVersion; 
            }
        }

        public static bool IsForZalneTia
        {
            get
            {
                CreateLowerRoundRectangle();
                return _isForZalneTia;
            }
        }

        public static bool IsForZalneTiaSwiat
        {
            get
            {
                CreateLowerRoundRectangle();
                return _isForZalneTiaShwiat;
            }
        }

        /// <summary>
        /// defines when show registration screen during starting the program
        /// </summary>
        public static bool ShowLiteRegistrationScreen
        {
            get
            {
                string fileToCheck = Path.Combine(Application.StartupPath, "jdoe/private/liteReg/add_" + LITE_REGISTRATION_SCREEN_FILE);
                bool show = File.Exists(fileToCheck);
                return show;
            }
        }

        #endregion Public Properties

        #region Public Methods

        /// <summary>
        /// encrypt given message string with given password - Base64 string is returned
        /// </summary>
        /// <param name="plainMessage"></param>
        /// <param name="password"></param>
        public static string EncryptMessage(string plainMessage, string password)
        {
            TripleDESCryptoServiceProvider tdes = new TripleDESCryptoServiceProvider();

            tdes.IV = new byte[8];
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(password, new byte[0]);
            tdes.Key = DeriveKey(pdb, password);

            MemoryStream ms = new MemoryStream(plainMessage.Length * 2);
            CryptoStream encStream = new CryptoStream(ms, tdes.CreateEncryptor(), CryptoStreamMode.Write);
            byte[] byteArr = Encoding.UTF8.GetBytes(plainMessage);
            encStream.Write(byteArr, 0, byteArr.Length);
            encStream.FlushFinalBlock();

            byte[] encryptedMessage = new byte[ms.Length];
            ms.Position = 0;
            ms.Read(encryptedMessage, 0, (int)ms.Length);

            encStream.Close();
            return Convert.ToBase64String(encryptedMessage);
        }

        /// <summary>
        /// decrypt given Base64 string with given password - plain message is returned
        /// </summary>
        /// <param name="encryptedBase64"></param>
        /// <param name="password"></param>
        public static string DecryptMessage(string encryptedBase64, string password)
        {
            TripleDESCryptoServiceProvider tdes = new TripleDESCryptoServiceProvider();
            tdes.IV = new byte[8];
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(password, new byte[0]);
            tdes.Key = DeriveKey(pdb, password);


            byte[] encryptedMessage = Convert.FromBase64String(encryptedBase64);

            MemoryStream ms = new MemoryStream(encryptedBase64.Length);
            CryptoStream decrStream = new CryptoStream(ms, tdes.CreateDecryptor(), CryptoStreamMode.Write);
            decrStream.Write(encryptedMessage, 0, encryptedMessage.Length);
            decrStream.FlushFinalBlock();

            byte[] plainMessageByte = new byte[ms.Length];
            ms.Position = 0;
            ms.Read(plainMessageByte, 0, (int)ms.Length);

            decrStream.Close();
            string plainMessage = Encoding.UTF8.GetString(plainMessageByte);
            return plainMessage;
        }

        /// <summary>
        /// generates LicenseType by running through the assembly
        /// </summary>
        /// <returns></returns>
        public static LicenseTypeEnum CreateLowerRoundRectangle()
        {
            LicenseTypeEnum type;
            lock (locker)
            {
                try
                {
                    if (_licenseChecksum.Equals(LITE_LICENSE_REPLACEMENT_STRING))
                    {
                        // string is still { X } so get real license from .exe file
                        _licenseChecksum = CreateChecksum();
                    }

                    if (_licenseChecksum.Equals(LITE_CRYPT))
                        type = LicenseTypeEnum.LITE;
                    else if (_licenseChecksum.Equals(STANDARD_CRYPT))
                        type = LicenseTypeEnum.MASTER_PACK;
                    else if (_licenseChecksum.Equals(PREMIUM_CRYPT_C) || _licenseChecksum.Equals(PREMIUM_CRYPT_CD) ||
                             _licenseChecksum.Equals(PREMIUM_CRYPT_YAG) || _licenseChecksum.Equals(PREMIUM_CRYPT_CB) ||
                             _licenseChecksum.Equals(PREMIUM_CRYPT_CBS))
                    {
                        _isForZalneTia = (_licenseChecksum.Equals(PREMIUM_CRYPT_C) ||
                                             _licenseChecksum.Equals(PREMIUM_CRYPT_YAG) || _licenseChecksum.Equals(PREMIUM_CRYPT_CB));
                        _isForZalneTiaShwiat = _licenseChecksum.Equals(PREMIUM_CRYPT_C);
                        type = LicenseTypeEnum.PREMIUM;
                    }
                    else if (_licenseChecksum.Equals(EVAL_CRYPT))
                        type = LicenseTypeEnum.STANDARD;
                    else if (_licenseChecksum.Equals(LITE_NONREG_CRYPT))
                    {
                        type = LicenseTypeEnum.UNREGISTERED;
                    }
                    else if (_licenseChecksum.Equals(WERBINARS_CRYPT_C) || _licenseChecksum.Equals(WERBINARS_CRYPT_CD) ||
                             _licenseChecksum.Equals(WERBINARS_CRYPT_YAG) || _licenseChecksum.Equals(WERBINARS_CRYPT_CB))
                    {
                        StaticDataManager.EnableAntiGooleSpy = true;
                        StaticDataManager.EnableOnlyAntiGooleSpy = true;
                        StaticDataManager.EnableScheduling = StaticDataManager.EnableClenup = StaticDataManager.EnableBackup =
                        StaticDataManager.EnableAntiSpy = false;
                        _isForZalneTiaShwiat = (_licenseChecksum.Equals(WERBINARS_CRYPT_CB));
                        _isForZalneTia = (_licenseChecksum.Equals(WERBINARS_CRYPT_CD) || _isForZalneTiaShwiat);
                        if (_licenseChecksum.Equals(WERBINARS_CRYPT_YAG))
                            type = LicenseTypeEnum.MASTER_PACK;
                        else
                            type = (_isForZalneTia) ? LicenseTypeEnum.PREMIUM : LicenseTypeEnum.STANDARD;
                    }
                    else
                    {

                        StaticDataManager.StopAll = true;
                        Application.Exit();
                        type = LicenseTypeEnum.STANDARD;
                        // This should NEVER be reached - you are busted, have fun           
                    }
                }
                catch (Exception ex)
                {
                    Logger.HandleFatalException(ex);
                    StaticDataManager.StopAll = true;
                    Application.Exit();
                    type = LicenseTypeEnum.STANDARD;
                }
            }


            return type;
        }

        /// <summary>
        /// true when the program runs on a Mac
        /// </summary>
        public static bool IsMacInstallation()
        {
            return Environment.OSVersion.Platform == PlatformID.MacOSX || Directory.Exists("/System/Library/CoreServices");
        }

        #endregion Public Methods

        #region Private methods
        /// <summary>
        /// The key CryptoAPI derives from the password's MD5 hash; Mono has no CryptoAPI, so
        /// there the same key is taken from the hash itself.
        /// </summary>
        private static byte[] DeriveKey(PasswordDeriveBytes pdb, string password)
        {
            try
            {
                return pdb.CryptDeriveKey("TripleDES", "MD5", 128, new byte[8]);
            }
            catch (NotSupportedException)
            {
                return new MD5CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes(password));
            }
        }

        private static string CreateChecksum()
        {
            string startUpPath = Application.StartupPath;
            string[] files = Directory.GetFiles(startUpPath);
            Array.Sort(files);
            byte[] checksum = new byte[0];

            foreach (string file in files)
            {
                if (file.EndsWith(".EXE"))
                {
                    for (int i = 0; i < 15; i++)
                    {
                        checksum = HashFile(file, checksum);
                    }
                }
            }
            string ret2 = BitConverter.ToString(checksum).Replace("-", string.Empty);
            return ret2;
        }

        private static byte[] HashFile(string filename, byte[] oldhash)
        {
            FileStream fs = File.OpenRead(filename);
            try
            {
                MD5CryptoServiceProvider csp = new MD5CryptoServiceProvider();
                byte[] hash = csp.ComputeHash(fs);

                byte[] final = new byte[hash.Length + oldhash.Length];
                for (int i = 0; i < hash.Length; i++)
                    final[i] = hash[i];
                int offset = hash.Length;
                for (int i = 0; i < oldhash.Length; i++)
                    final[i + offset] = oldhash[i];

                return csp.ComputeHash(final);
            }
            finally
            {
                fs.Close();
            }
        }

        /// <summary>
        /// returns days since program is started from the first time
        /// </summary>
        /// <returns></returns>
        public static int DaysSinceInstallation()
        {
            try
            {
                TimeSpan elapsedSinceStart = DateTimeHelper.GetTimeSpan(STARTUP_DATETIME_KEY,
                        Commons.StaticSettingsKeeper.Settings.Sk);
                if (elapsedSinceStart.TotalMilliseconds == 0)
                {
                    // date is not set yet
                    DateTimeHelper.SaveCurrentDate(STARTUP_DATETIME_KEY, Commons.StaticSettingsKeeper.Settings.Sk);
                    return 0;
                }
                else
                {
                    // check for date tricking - detect that date has been changed
                    DateTime startDate = DateTimeHelper.GetTimeStamp(STARTUP_DATETIME_KEY,
                            Commons.StaticSettingsKeeper.Settings.Sk);

                    if (startDate.Year > DateTime.Now.Year)
                        return 999;
                    else if (startDate.Year == DateTime.Now.Year && startDate.DayOfYear > DateTime.Now.DayOfYear)
                        return 999;

                    return elapsedSinceStart.Days;
                }
            }
            catch(Exception ex)
            {
                Logger.HandleFatalException(ex);
                StaticDataManager.StopAll = true;
                Application.Exit();
                return 999;
            }
        }

        #endregion Private methods

        #region Private Fields

        const string LITE_CRYPT = "08-09-F8-D9-52-AF-05-9A-81-E7-8B-67-E3-15-2C-CD";
        const string EVAL_CRYPT = "08-09-F8-D9-52-AF-05-9F-81-27-27-80-E3-15-2C-AD";
        const string STANDARD_CRYPT = "08-09-F8-D9-CF-AF-05-9A-21-CB-2B-9A-E3-15-2C-CD";
        const string PREMIUM_CRYPT_C = "08-09-F8-D9-CF-AF-05-9A-81-E7-8B-67-E3-15-2C-CD";
        const string PREMIUM_CRYPT_CD = "08-09-F8-D9-52-AF-05-9A-81-E7-8B-67-E3-15-2C-CD";
        const string PREMIUM_CRYPT_YAG = "08-09-F8-D9-CF-AF-05-9F-21-27-27-80-E3-15-2C-AD";
        const string PREMIUM_CRYPT_CB = "08-09-F8-D9-CF-AF-05-9B-81-27-27-9A-E3-15-2C-CD";
        const string PREMIUM_CRYPT_CBS = "08-09-F8-D9-CF-AF-05-9B-81-E7-27-9A-E3-15-2C-AD";
        const string WERBINARS_CRYPT_C = "08-09-F8-D9-CF-AF-05-9A-81-E7-27-80-E3-15-2C-CD";
        const string WERBINARS_CRYPT_CD = "08-09-F8-D9-52-AF-05-9A-81-E7-27-80-E3-15-2C-CD";
        const string WERBINARS_CRYPT_YAG = "08-09-F8-D9-CF-AF-05-9F-21-27-27-80-E3-15-2C-AD";
        const string WERBINARS_CRYPT_CB = "08-09-F8-D9-CF-AF-05-9B-81-27-27-9A-E3-15-2C-CD";
        const string LITE_NONREG_CRYPT = "08-09-F8-D9-52-AF-05-9A-81-E7-8B-67-E3-15-2C-AD";

        /// <summary>
        /// if this appears in CryptKEY (in the exe file) we need to get the real CryptKEY by checksum method
        /// </summary>
        const string LITE_LICENSE_REPLACEMENT_STRING = "{" + "X" + "}";

        /// <summary>
        /// indicator, that Settings from ZalneTia Version are valid
        /// </summary>
        static bool _isForZalneTia = false;
        static bool _isForZalneTiaShwiat = false;
        /// <summary>
        /// indicator, that Settings from Lite Version are valid
        /// </summary>
        static bool _isLiteVersion = false;

        static string _licenseChecksum = CryptKEY;
        const string CryptKEY = LITE_LICENSE_REPLACEMENT_STRING;
        static readonly object locker = new object();

        const string LITE_REGISTRATION_SCREEN_FILE = "all.txt";

        /// <summary>
        /// contains the datetime of first program start
        /// </summary>
        const string STARTUP_DATETIME_KEY = "startup_datetime";

        #endregion Private Fields
    }
}
