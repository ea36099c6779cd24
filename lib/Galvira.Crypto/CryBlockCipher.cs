using System;
using System.Security.Cryptography;
using System.Text;

namespace Galvira.Crypto {

    /// <summary>A block cipher in CBC mode: Initialize with key and direction, then CryptBlock
    /// block after block (the chaining goes on from block to block).</summary>
    public abstract class CryBlockCipher {
        private readonly int m_nKeyLength;
        private readonly byte[] m_vbIV;
        private ICryptoTransform m_aTransform;
        private byte[] m_vbChain;
        private bool m_fEncrypt;

        protected CryBlockCipher(int nKeyLength, byte[] vbIV) {
            m_nKeyLength = nKeyLength;
            m_vbIV = vbIV;
        }

        public abstract int BlockSize { get; }

        protected abstract SymmetricAlgorithm CreateAlgorithm();

        /// <summary>A random key of the cipher's key length.</summary>
        public byte[] GenerateKey() {
            byte[] vbKey = new byte[m_nKeyLength];
            using (RandomNumberGenerator aRandom = RandomNumberGenerator.Create()) {
                aRandom.GetBytes(vbKey);
            }
            return vbKey;
        }

        public void Initialize(byte[] vbKey, bool fEncrypt) {
            SymmetricAlgorithm aAlgorithm = CreateAlgorithm();
            aAlgorithm.Mode = CipherMode.ECB;
            aAlgorithm.Padding = PaddingMode.None;
            m_aTransform = CreateTransform(aAlgorithm, vbKey, fEncrypt);
            m_vbChain = m_vbIV != null ? (byte[]) m_vbIV.Clone() : new byte[BlockSize];
            m_fEncrypt = fEncrypt;
        }

        /// <summary>En- or decrypts one block; input and output may be the same place.</summary>
        public void CryptBlock(byte[] vbIn, int nInOffset, byte[] vbOut, int nOutOffset) {
            int n = BlockSize;
            byte[] vbBlock = new byte[n];
            Buffer.BlockCopy(vbIn, nInOffset, vbBlock, 0, n);
            byte[] vbResult = new byte[n];
            if (m_fEncrypt) {
                for (int i = 0; i < n; i++) {
                    vbBlock[i] ^= m_vbChain[i];
                }
                m_aTransform.TransformBlock(vbBlock, 0, n, vbResult, 0);
                m_vbChain = (byte[]) vbResult.Clone();
            } else {
                m_aTransform.TransformBlock(vbBlock, 0, n, vbResult, 0);
                for (int i = 0; i < n; i++) {
                    vbResult[i] ^= m_vbChain[i];
                }
                m_vbChain = vbBlock;
            }
            Buffer.BlockCopy(vbResult, 0, vbOut, nOutOffset, n);
        }

        internal static ICryptoTransform CreateTransform(SymmetricAlgorithm aAlgorithm, byte[] vbKey, bool fEncrypt) {
            byte[] vbIV = new byte[aAlgorithm.BlockSize / 8];
            return fEncrypt ? aAlgorithm.CreateEncryptor(vbKey, vbIV) : aAlgorithm.CreateDecryptor(vbKey, vbIV);
        }
    }

    /// <summary>Triple DES (2 or 3 keys of 8 bytes) in CBC mode.</summary>
    public class CryTrippleDES : CryBlockCipher {
        private readonly int m_nKeyLength;

        public CryTrippleDES(int nKeyLength) : this(nKeyLength, null) {
        }

        public CryTrippleDES(int nKeyLength, byte[] vbIV) : base(nKeyLength, vbIV) {
            m_nKeyLength = nKeyLength;
        }

        public override int BlockSize { get { return 8; } }

        protected override SymmetricAlgorithm CreateAlgorithm() {
            return m_nKeyLength == 8 ? (SymmetricAlgorithm) new DESCryptoServiceProvider() : new TripleDESCryptoServiceProvider();
        }

        /// <summary>Sets each byte's lowest bit so the byte has an odd number of one bits.</summary>
        public static void MakeOddParity(byte[] vbKey) {
            for (int i = 0; i < vbKey.Length; i++) {
                int b = vbKey[i] & 0xfe;
                vbKey[i] = (byte) (_OddBits(b) ? b : b | 1);
            }
        }

        public static bool IsOddParity(byte[] vbKey) {
            foreach (byte b in vbKey) {
                if (!_OddBits(b)) {
                    return false;
                }
            }
            return true;
        }

        private static bool _OddBits(int b) {
            int n = 0;
            for (; b != 0; b >>= 1) {
                n += b & 1;
            }
            return (n & 1) == 1;
        }
    }

    /// <summary>AES in CBC mode.</summary>
    public class CryAES : CryBlockCipher {
        public CryAES(int nKeyLength) : base(nKeyLength, null) {
        }

        public override int BlockSize { get { return 16; } }

        protected override SymmetricAlgorithm CreateAlgorithm() {
            return new RijndaelManaged();
        }
    }

    /// <summary>Encrypts text under a password (AES, key from the password), as base64 text.</summary>
    public class CrySimpleCrypt {
        private byte[] m_vbKey;

        public void SetPassword(string sPassword) {
            using (Rfc2898DeriveBytes aDerive = new Rfc2898DeriveBytes(sPassword ?? "",
                Encoding.UTF8.GetBytes("Galvira.CrySimpleCrypt"), 1000)) {
                m_vbKey = aDerive.GetBytes(32);
            }
        }

        public string Encrypt(string sData) {
            if (sData == null) {
                return null;
            }
            using (Aes aAes = new AesManaged { Key = m_vbKey }) {
                aAes.GenerateIV();
                byte[] vbData = Encoding.UTF8.GetBytes(sData);
                byte[] vbCrypt = aAes.CreateEncryptor().TransformFinalBlock(vbData, 0, vbData.Length);
                byte[] vbOut = new byte[16 + vbCrypt.Length];
                Buffer.BlockCopy(aAes.IV, 0, vbOut, 0, 16);
                Buffer.BlockCopy(vbCrypt, 0, vbOut, 16, vbCrypt.Length);
                return Convert.ToBase64String(vbOut);
            }
        }

        /// <summary>The text again; throws a CryptographicException for a wrong password.</summary>
        public string Decrypt(string sCrypt) {
            if (sCrypt == null) {
                return null;
            }
            byte[] vbIn = Convert.FromBase64String(sCrypt);
            byte[] vbIV = new byte[16];
            Buffer.BlockCopy(vbIn, 0, vbIV, 0, 16);
            using (Aes aAes = new AesManaged { Key = m_vbKey, IV = vbIV }) {
                byte[] vbData = aAes.CreateDecryptor().TransformFinalBlock(vbIn, 16, vbIn.Length - 16);
                return Encoding.UTF8.GetString(vbData);
            }
        }
    }
}
