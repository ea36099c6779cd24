using System;
using System.IO;
using System.Numerics;
using System.Security.Cryptography;

namespace Galvira.Crypto {

    /// <summary>A non-negative big number, read from big-endian bytes.</summary>
    public class CryNN {
        public CryNN(BigInteger nValue) {
            Value = nValue;
        }

        public BigInteger Value { get; private set; }

        public static CryNN Decode(byte[] vb, int nOffset, int nLength) {
            return new CryNN(FromBytes(vb, nOffset, nLength));
        }

        /// <summary>The value as big-endian bytes, left-padded with zeros to nLength (0: as short as possible).</summary>
        public byte[] Encode(int nLength) {
            byte[] vbLittle = Value.ToByteArray();
            int n = vbLittle.Length;
            while (n > 1 && vbLittle[n - 1] == 0) {
                n--;
            }
            if (nLength < n) {
                if (nLength > 0) {
                    throw new ArgumentOutOfRangeException("nLength");
                }
                nLength = n;
            }
            byte[] vb = new byte[nLength];
            for (int i = 0; i < n; i++) {
                vb[nLength - 1 - i] = vbLittle[i];
            }
            return vb;
        }

        internal static BigInteger FromBytes(byte[] vb, int nOffset, int nLength) {
            byte[] vbLittle = new byte[nLength + 1];
            for (int i = 0; i < nLength; i++) {
                vbLittle[i] = vb[nOffset + nLength - 1 - i];
            }
            return new BigInteger(vbLittle);
        }
    }

    /// <summary>An RSA key: public exponent and modulus, and where known the private exponent and primes.</summary>
    public class CryRSA {
        private readonly CryNN m_aE, m_aN, m_aP, m_aQ, m_aD;

        public CryRSA(CryNN aPublicExponent, CryNN aModulus, CryNN aP, CryNN aQ, CryNN aPrivateExponent) {
            if (aPublicExponent == null || aModulus == null) {
                throw new ArgumentNullException();
            }
            m_aE = aPublicExponent;
            m_aN = aModulus;
            m_aP = aP;
            m_aQ = aQ;
            m_aD = aPrivateExponent;
        }

        public CryNN PublicExponent { get { return m_aE; } }
        public CryNN Modulus { get { return m_aN; } }
        public CryNN PrivateExponent { get { return m_aD; } }
        public bool IsPrivate { get { return m_aD != null; } }

        /// <summary>Length of the modulus in bytes.</summary>
        public int KeyLength { get { return m_aN.Encode(0).Length; } }

        /// <summary>A new key pair with a modulus of nBits bits.</summary>
        public static CryRSA Generate(int nBits) {
            using (RSACryptoServiceProvider aRsa = new RSACryptoServiceProvider(nBits)) {
                RSAParameters p = aRsa.ExportParameters(true);
                return new CryRSA(_NN(p.Exponent), _NN(p.Modulus), _NN(p.P), _NN(p.Q), _NN(p.D));
            }
        }

        private static CryNN _NN(byte[] vb) {
            return vb == null ? null : CryNN.Decode(vb, 0, vb.Length);
        }

        /// <summary>x^e mod n of a block of KeyLength bytes.</summary>
        public byte[] PublicOperation(byte[] vbBlock) {
            return _Power(vbBlock, m_aE);
        }

        /// <summary>x^d mod n of a block of KeyLength bytes.</summary>
        public byte[] PrivateOperation(byte[] vbBlock) {
            if (m_aD == null) {
                throw new CryptographicException("The key has no private part.");
            }
            return _Power(vbBlock, m_aD);
        }

        private byte[] _Power(byte[] vbBlock, CryNN aExp) {
            BigInteger x = CryNN.FromBytes(vbBlock, 0, vbBlock.Length);
            if (x >= m_aN.Value) {
                throw new CryptographicException("The block is not smaller than the modulus.");
            }
            return new CryNN(BigInteger.ModPow(x, aExp.Value, m_aN.Value)).Encode(KeyLength);
        }

        /// <summary>The key as bytes: each number with a length word; absent numbers are empty.</summary>
        public byte[] ToBlob() {
            MemoryStream aStream = new MemoryStream();
            BinaryWriter aWriter = new BinaryWriter(aStream);
            foreach (CryNN a in new[] { m_aE, m_aN, m_aP, m_aQ, m_aD }) {
                byte[] vb = a == null ? new byte[0] : a.Encode(0);
                aWriter.Write(vb.Length);
                aWriter.Write(vb);
            }
            return aStream.ToArray();
        }

        public static CryRSA FromBlob(byte[] vbBlob) {
            BinaryReader aReader = new BinaryReader(new MemoryStream(vbBlob));
            CryNN[] v = new CryNN[5];
            for (int i = 0; i < 5; i++) {
                byte[] vb = aReader.ReadBytes(aReader.ReadInt32());
                v[i] = vb.Length == 0 ? null : CryNN.Decode(vb, 0, vb.Length);
            }
            return new CryRSA(v[0], v[1], v[2], v[3], v[4]);
        }
    }
}
