using System;
using System.Security.Cryptography;

namespace Galvira.Crypto {

    /// <summary>Hash algorithms by name, as digest infos and card commands name them.</summary>
    public enum CryDigestAlgorithm {
        Sha1,
        Sha256,
        Sha384,
        Sha512,
        RipeMD160,
    }

    /// <summary>Padding of the last block of a block-cipher based hash.</summary>
    public enum CryHashPadType {
        /// <summary>ISO/IEC 10118-2 method 1: zero bytes up to the block length.</summary>
        ISO_Std,
    }

    /// <summary>A hash computed in steps: Initialize, HashCore (any number of times), HashFinal.</summary>
    public abstract class CryDigest {
        public abstract void Initialize();

        public abstract void HashCore(byte[] vbData, int nOffset, int nLength);

        public void HashCore(byte[] vbData) {
            HashCore(vbData, 0, vbData.Length);
        }

        public void HashByte(byte b) {
            HashCore(new[] { b }, 0, 1);
        }

        public abstract byte[] HashFinal();
    }

    /// <summary>A CryDigest over one of .NET's hash algorithms.</summary>
    public abstract class CryFrameworkDigest : CryDigest {
        private readonly Func<HashAlgorithm> m_fnCreate;
        private HashAlgorithm m_aHash;

        protected CryFrameworkDigest(Func<HashAlgorithm> fnCreate) {
            m_fnCreate = fnCreate;
            Initialize();
        }

        public override void Initialize() {
            m_aHash = m_fnCreate();
        }

        public override void HashCore(byte[] vbData, int nOffset, int nLength) {
            m_aHash.TransformBlock(vbData, nOffset, nLength, null, 0);
        }

        public override byte[] HashFinal() {
            m_aHash.TransformFinalBlock(new byte[0], 0, 0);
            byte[] vbHash = m_aHash.Hash;
            Initialize();
            return vbHash;
        }
    }

    public class CrySHA1 : CryFrameworkDigest {
        public CrySHA1() : base(() => new SHA1Managed()) { }
    }

    public class CrySHA256 : CryFrameworkDigest {
        public CrySHA256() : base(() => new SHA256Managed()) { }
    }

    public class CryRipeMD160 : CryFrameworkDigest {
        public CryRipeMD160() : base(() => new RIPEMD160Managed()) { }
    }

    /// <summary>HMAC over SHA-256 with the given key.</summary>
    public class CryHMAC : CryFrameworkDigest {
        public CryHMAC(byte[] vbKey) : base(() => new HMACSHA256(vbKey)) { }
    }

    /// <summary>MDC-2 (ISO/IEC 10118-2), the double-length hash built from DES.</summary>
    public class CryMDC2 : CryDigest {
        private readonly CryHashPadType m_nPadType;
        private byte[] m_vbH, m_vbH2;
        private readonly byte[] m_vbBlock = new byte[8];
        private int m_nBlockLength;

        public CryMDC2(CryHashPadType nPadType) {
            m_nPadType = nPadType;
            Initialize();
        }

        public override void Initialize() {
            m_vbH = new byte[] { 0x52, 0x52, 0x52, 0x52, 0x52, 0x52, 0x52, 0x52 };
            m_vbH2 = new byte[] { 0x25, 0x25, 0x25, 0x25, 0x25, 0x25, 0x25, 0x25 };
            m_nBlockLength = 0;
        }

        public override void HashCore(byte[] vbData, int nOffset, int nLength) {
            for (int i = 0; i < nLength; i++) {
                m_vbBlock[m_nBlockLength++] = vbData[nOffset + i];
                if (m_nBlockLength == 8) {
                    _Block();
                }
            }
        }

        public override byte[] HashFinal() {
            if (m_nBlockLength > 0) {
                while (m_nBlockLength < 8) {
                    m_vbBlock[m_nBlockLength++] = 0;
                }
                _Block();
            }
            byte[] vbHash = new byte[16];
            Buffer.BlockCopy(m_vbH, 0, vbHash, 0, 8);
            Buffer.BlockCopy(m_vbH2, 0, vbHash, 8, 8);
            Initialize();
            return vbHash;
        }

        private void _Block() {
            byte[] vbA = _Encrypt(m_vbH, 0x40, m_vbBlock);
            byte[] vbB = _Encrypt(m_vbH2, 0x20, m_vbBlock);
            m_vbH = new byte[8];
            m_vbH2 = new byte[8];
            Buffer.BlockCopy(vbA, 0, m_vbH, 0, 4);
            Buffer.BlockCopy(vbB, 4, m_vbH, 4, 4);
            Buffer.BlockCopy(vbB, 0, m_vbH2, 0, 4);
            Buffer.BlockCopy(vbA, 4, m_vbH2, 4, 4);
            m_nBlockLength = 0;
        }

        /// <summary>DES of the block under the key taken from vbKey (bits 6,7 of byte 0 set to bSet), xored with the block.</summary>
        private static byte[] _Encrypt(byte[] vbKey, byte bSet, byte[] vbBlock) {
            byte[] k = (byte[]) vbKey.Clone();
            k[0] = (byte) ((k[0] & 0x9f) | bSet);
            CryTrippleDES.MakeOddParity(k);
            byte[] vbOut = new byte[8];
            using (DES aDes = new DESCryptoServiceProvider { Mode = CipherMode.ECB, Padding = PaddingMode.None }) {
                ICryptoTransform t = CryBlockCipher.CreateTransform(aDes, k, true);
                t.TransformBlock(vbBlock, 0, 8, vbOut, 0);
            }
            for (int i = 0; i < 8; i++) {
                vbOut[i] ^= vbBlock[i];
            }
            return vbOut;
        }
    }

    /// <summary>PKCS #1 signature parts.</summary>
    public static class CrySignaturePKCS {
        /// <summary>The DER DigestInfo (algorithm identifier and hash) that PKCS #1 v1.5 signs.</summary>
        public static byte[] GetDigestInfo(byte[] vbHash, CryDigestAlgorithm nAlgorithm) {
            string sOid;
            switch (nAlgorithm) {
                case CryDigestAlgorithm.Sha1: sOid = "1.3.14.3.2.26"; break;
                case CryDigestAlgorithm.Sha256: sOid = "2.16.840.1.101.3.4.2.1"; break;
                case CryDigestAlgorithm.Sha384: sOid = "2.16.840.1.101.3.4.2.2"; break;
                case CryDigestAlgorithm.Sha512: sOid = "2.16.840.1.101.3.4.2.3"; break;
                default: sOid = "1.3.36.3.2.1"; break;
            }
            byte[] vbOid = CryptoConfig.EncodeOID(sOid);
            byte[] vbInfo = new byte[6 + vbOid.Length + 2 + vbHash.Length];
            vbInfo[0] = 0x30;
            vbInfo[1] = (byte) (vbInfo.Length - 2);
            vbInfo[2] = 0x30;
            vbInfo[3] = (byte) (vbOid.Length + 2);
            Buffer.BlockCopy(vbOid, 0, vbInfo, 4, vbOid.Length);
            vbInfo[4 + vbOid.Length] = 0x05;
            vbInfo[5 + vbOid.Length] = 0x00;
            vbInfo[6 + vbOid.Length] = 0x04;
            vbInfo[7 + vbOid.Length] = (byte) vbHash.Length;
            Buffer.BlockCopy(vbHash, 0, vbInfo, 8 + vbOid.Length, vbHash.Length);
            return vbInfo;
        }
    }

    public static class CryUtil {
        public static Guid GenerateGuid() {
            return Guid.NewGuid();
        }
    }
}
