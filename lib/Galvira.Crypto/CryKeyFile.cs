using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Galvira.Crypto {

    public enum CryKeyFileFormat {
        RDH2 = 2,
        RDH10 = 10,
    }

    public enum CryKeyFileResult {
        Success,
        FileNotFound,
        FileError,
        WrongFileFormat,
        /// <summary>Also the result of a wrong password.</summary>
        InternalError,
    }

    /// <summary>A key in a key file with the name it has at the bank.</summary>
    public class CryKeyFileKeyInfo {
        public string CountryCode { get; set; }
        public string BankCode { get; set; }
        public string KeyName { get; set; }
        /// <summary>0 authentication (signature) key, 1 ciphering key.</summary>
        public int KeyType { get; set; }
        public int KeyNumber { get; set; }
        public int KeyVersion { get; set; }
        public CryRSA KeyRSA { get; set; }
    }

    /// <summary>A user's access in a key file and the user's keys.</summary>
    public class CryKeyFileUserData {
        public CryKeyFileUserData() {
            UserKeys = new List<CryKeyFileKeyInfo>();
        }

        public string CountryCode { get; set; }
        public string BankCode { get; set; }
        public string BankName { get; set; }
        public string UserID { get; set; }
        public string CustID { get; set; }
        public int CommService { get; set; }
        public string CommAddress { get; set; }
        public int KeyStatus { get; set; }
        public List<CryKeyFileKeyInfo> UserKeys { get; private set; }
    }

    /// <summary>A password-protected key file: users with their keys, and bank keys.
    /// On disk: "GalviraKeyFile", the format, a salt, then the content encrypted with AES under a key
    /// derived from the password (PBKDF2); the content starts with its SHA-256 hash.</summary>
    public class CryKeyFile : IDisposable {
        private const string Magic = "GalviraKeyFile";
        private byte[] m_vbFileContent;
        private string m_sPassword;

        public CryKeyFile() {
            UserDatas = new List<CryKeyFileUserData>();
            BankKeys = new List<CryKeyFileKeyInfo>();
        }

        public CryKeyFileFormat Format { get; private set; }
        public List<CryKeyFileUserData> UserDatas { get; private set; }
        public List<CryKeyFileKeyInfo> BankKeys { get; private set; }

        public void Create(CryKeyFileFormat nFormat, string sPassword) {
            Format = nFormat;
            m_sPassword = sPassword;
            UserDatas.Clear();
            BankKeys.Clear();
        }

        /// <summary>Reads the file; Authenticate opens its content.</summary>
        public CryKeyFileResult Load(string sFileName) {
            if (!File.Exists(sFileName)) {
                return CryKeyFileResult.FileNotFound;
            }
            try {
                m_vbFileContent = File.ReadAllBytes(sFileName);
            } catch (IOException) {
                return CryKeyFileResult.FileError;
            }
            if (m_vbFileContent.Length < Magic.Length + 1 + 16 + 16 ||
                Encoding.ASCII.GetString(m_vbFileContent, 0, Magic.Length) != Magic) {
                return CryKeyFileResult.WrongFileFormat;
            }
            Format = (CryKeyFileFormat) m_vbFileContent[Magic.Length];
            return CryKeyFileResult.Success;
        }

        public CryKeyFileResult Authenticate(string sPassword) {
            if (m_vbFileContent == null) {
                return CryKeyFileResult.FileError;
            }
            byte[] vbContent;
            try {
                int nSalt = Magic.Length + 1;
                byte[] vbSalt = new byte[16];
                Buffer.BlockCopy(m_vbFileContent, nSalt, vbSalt, 0, 16);
                using (Aes aAes = _CreateAes(sPassword, vbSalt)) {
                    vbContent = aAes.CreateDecryptor().TransformFinalBlock(m_vbFileContent, nSalt + 16, m_vbFileContent.Length - nSalt - 16);
                }
                using (SHA256 aSha = SHA256.Create()) {
                    byte[] vbHash = aSha.ComputeHash(vbContent, 32, vbContent.Length - 32);
                    for (int i = 0; i < 32; i++) {
                        if (vbHash[i] != vbContent[i]) {
                            return CryKeyFileResult.InternalError;
                        }
                    }
                }
            } catch (CryptographicException) {
                return CryKeyFileResult.InternalError;
            }
            _Read(new BinaryReader(new MemoryStream(vbContent, 32, vbContent.Length - 32)));
            m_sPassword = sPassword;
            return CryKeyFileResult.Success;
        }

        public void ChangePassword(string sNewPassword) {
            m_sPassword = sNewPassword;
        }

        public void Save(string sFileName) {
            MemoryStream aContent = new MemoryStream();
            aContent.Write(new byte[32], 0, 32);
            _Write(new BinaryWriter(aContent));
            byte[] vbContent = aContent.ToArray();
            using (SHA256 aSha = SHA256.Create()) {
                Buffer.BlockCopy(aSha.ComputeHash(vbContent, 32, vbContent.Length - 32), 0, vbContent, 0, 32);
            }
            byte[] vbSalt = new byte[16];
            using (RandomNumberGenerator aRandom = RandomNumberGenerator.Create()) {
                aRandom.GetBytes(vbSalt);
            }
            using (FileStream aFile = File.Create(sFileName))
            using (Aes aAes = _CreateAes(m_sPassword, vbSalt)) {
                byte[] vbMagic = Encoding.ASCII.GetBytes(Magic);
                aFile.Write(vbMagic, 0, vbMagic.Length);
                aFile.WriteByte((byte) Format);
                aFile.Write(vbSalt, 0, 16);
                byte[] vbCrypt = aAes.CreateEncryptor().TransformFinalBlock(vbContent, 0, vbContent.Length);
                aFile.Write(vbCrypt, 0, vbCrypt.Length);
            }
        }

        public void Dispose() {
            m_sPassword = null;
            m_vbFileContent = null;
        }

        private static Aes _CreateAes(string sPassword, byte[] vbSalt) {
            using (Rfc2898DeriveBytes aDerive = new Rfc2898DeriveBytes(sPassword ?? "", vbSalt, 10000)) {
                Aes aAes = new AesManaged();
                aAes.Key = aDerive.GetBytes(32);
                aAes.IV = aDerive.GetBytes(16);
                return aAes;
            }
        }

        private void _Write(BinaryWriter w) {
            w.Write(UserDatas.Count);
            foreach (CryKeyFileUserData u in UserDatas) {
                foreach (string s in new[] { u.CountryCode, u.BankCode, u.BankName, u.UserID, u.CustID, u.CommAddress }) {
                    w.Write(s ?? "");
                }
                w.Write(u.CommService);
                w.Write(u.KeyStatus);
                _WriteKeys(w, u.UserKeys);
            }
            _WriteKeys(w, BankKeys);
        }

        private static void _WriteKeys(BinaryWriter w, List<CryKeyFileKeyInfo> vKeys) {
            w.Write(vKeys.Count);
            foreach (CryKeyFileKeyInfo k in vKeys) {
                w.Write(k.CountryCode ?? "");
                w.Write(k.BankCode ?? "");
                w.Write(k.KeyName ?? "");
                w.Write(k.KeyType);
                w.Write(k.KeyNumber);
                w.Write(k.KeyVersion);
                byte[] vbKey = k.KeyRSA == null ? new byte[0] : k.KeyRSA.ToBlob();
                w.Write(vbKey.Length);
                w.Write(vbKey);
            }
        }

        private void _Read(BinaryReader r) {
            UserDatas.Clear();
            for (int n = r.ReadInt32(); n > 0; n--) {
                CryKeyFileUserData u = new CryKeyFileUserData {
                    CountryCode = r.ReadString(), BankCode = r.ReadString(), BankName = r.ReadString(),
                    UserID = r.ReadString(), CustID = r.ReadString(), CommAddress = r.ReadString(),
                    CommService = r.ReadInt32(), KeyStatus = r.ReadInt32(),
                };
                u.UserKeys.AddRange(_ReadKeys(r));
                UserDatas.Add(u);
            }
            BankKeys.Clear();
            BankKeys.AddRange(_ReadKeys(r));
        }

        private static List<CryKeyFileKeyInfo> _ReadKeys(BinaryReader r) {
            List<CryKeyFileKeyInfo> vKeys = new List<CryKeyFileKeyInfo>();
            for (int n = r.ReadInt32(); n > 0; n--) {
                CryKeyFileKeyInfo k = new CryKeyFileKeyInfo {
                    CountryCode = r.ReadString(), BankCode = r.ReadString(), KeyName = r.ReadString(),
                    KeyType = r.ReadInt32(), KeyNumber = r.ReadInt32(), KeyVersion = r.ReadInt32(),
                };
                byte[] vbKey = r.ReadBytes(r.ReadInt32());
                k.KeyRSA = vbKey.Length == 0 ? null : CryRSA.FromBlob(vbKey);
                vKeys.Add(k);
            }
            return vKeys;
        }
    }
}
