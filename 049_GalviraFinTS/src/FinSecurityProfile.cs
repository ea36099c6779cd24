using System;

namespace Galvira.FinTS
{
  /// <summary>
  /// Represents a security procedure type and version supported by a FinTS server.
  /// </summary>
  /// <seealso cref="FinSecurityMethodParam" />
  public class FinSecurityProfile
  {
    // Constructors
    /// <summary>
    /// Initializes a new instance of the <see cref="FinSecurityProfile"/> class.
    /// </summary>
    /// <param name="sSecurityProcCode">The security procedure code.</param>
    /// <param name="nSecurityProcVersion">The security procedure version.</param>
    /// <exception cref="ArgumentNullException"><paramref name="sSecurityProcCode"/> is <see langword="null"/>.</exception>
    public FinSecurityProfile(string sSecurityProcCode, int nSecurityProcVersion)
    {
      if (sSecurityProcCode == null)
      {
        throw new ArgumentNullException();
      }

      if (sSecurityProcCode.Length != 3)
      {
        throw new ArgumentException();
      }

      if (nSecurityProcVersion < 0 ||
          nSecurityProcVersion > 999)
      {
        throw new ArgumentOutOfRangeException();
      }

      m_sSecurityProcCode = sSecurityProcCode;
      m_nSecurityProcVersion = nSecurityProcVersion;
    }


    // Properties
    /// <summary>
    /// Gets the security procedure code.
    /// </summary>
    /// <value>The security procedure code.</value>
    public string SecurityProcCode
    {
      get
      {
        return(m_sSecurityProcCode);
      }
    }

    /// <summary>
    /// Gets the security procedure version.
    /// </summary>
    /// <value>The security procedure version.</value>
    public int SecurityProcVersion
    {
      get
      {
        return(m_nSecurityProcVersion);
      }
    }

    /// <summary>
    /// Gets the operation mode used for authentication.
    /// </summary>
    /// <value>The <see cref="FinOperationMode"/> used for message signatures.</value>
    public FinOperationMode SignatureOperationMode
    {
      get
      {
        FinOperationMode nOpMode = FinOperationMode.ISO9796_1;
        if (m_sSecurityProcCode == "DDV")
        {
          nOpMode = FinOperationMode.DDV;
        }
        else if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
              nOpMode = FinOperationMode.ISO9796_1;
              break;
            case 2:
              nOpMode = FinOperationMode.ISO9796_2;
              break;
            case 3:
            case 4:
            case 5:
            case 6:
            case 8:
              nOpMode = FinOperationMode.PKCS1;
              break;
            case 7:
              nOpMode = FinOperationMode.PSS;
              break;
            case 9:
            case 10:
              nOpMode = FinOperationMode.PSS;
              break;
          }
        }
        return(nOpMode);
      }
    }

    /// <summary>
    /// Gets the operation mode used for digital signatures.
    /// </summary>
    /// <value>The <see cref="FinOperationMode"/> used for digital signatures.</value>
    public FinOperationMode DigitalSignatureOperationMode
    {
      get
      {
        FinOperationMode nOpMode = FinOperationMode.ISO9796_1;
        if (m_sSecurityProcCode == "RDH")
        {
          switch(m_nSecurityProcVersion)
          {
            case 3:
              nOpMode = FinOperationMode.ISO9796_2;
              break;
            case 4:
            case 6:
              nOpMode = FinOperationMode.PKCS1;
              break;
            case 7:
              nOpMode = FinOperationMode.PSS;
              break;
            default:
              nOpMode = SignatureOperationMode;
              break;
          }
        }
        return(nOpMode);
      }
    }

    /// <summary>
    /// Gets the operation mode used for ciphering.
    /// </summary>
    /// <value>The <see cref="FinOperationMode"/> used for message encryption.</value>
    public FinOperationMode CipherOperationMode
    {
      get
      {
        FinOperationMode nOpMode = FinOperationMode.ZeroPad;
        if (m_sSecurityProcCode == "DDV")
        {
          nOpMode = FinOperationMode.ZeroPad;
        }
        else if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
            case 2:
            case 10:
              nOpMode = FinOperationMode.ZeroPad;
              break;
            case 3:
            case 4:
            case 5:
            case 6:
            case 7:
            case 8:
            case 9:
              nOpMode = FinOperationMode.PKCS1;
              break;
          }
        }
        return(nOpMode);
      }
    }

    /// <summary>
    /// Gets the hash algorithm used for message signatures.
    /// </summary>
    /// <value>The <see cref="FinHash"/> algorithm used for message signatures.</value>
    public FinHash SignatureHashAlgorithm
    {
      get
      {
        FinHash nHash = FinHash.RipeMD160;
        if (m_sSecurityProcCode == "DDV")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
              nHash = FinHash.RipeMD160;
              break;
            case 2:
              nHash = FinHash.Sha256;
              break;
          }
        }
        else if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
            case 2:
              nHash = FinHash.RipeMD160;
              break;
            case 3:
            case 4:
            case 5:
              nHash = FinHash.Sha1;
              break;
            case 6:
            case 8:
              nHash = FinHash.Sha256;
              break;
            case 7:
            case 9:
            case 10:
              nHash = FinHash.Sha256Sha256;
              break;
          }
        }
        return(nHash);
      }
    }

    /// <summary>
    /// Gets the hash algorithm used for digital signatures.
    /// </summary>
    /// <value>The <see cref="FinHash"/> algorithm used for digital signatures.</value>
    public FinHash DigitalSignatureHashAlgorithm
    {
      get
      {
        FinHash nHash = FinHash.RipeMD160;
        if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 3:
              nHash = FinHash.RipeMD160;
              break;
            case 4:
              nHash = FinHash.Sha1;
              break;
            case 6:
            case 7:
              nHash = FinHash.Sha256;
              break;
            default:
              nHash = SignatureHashAlgorithm;
              break;
          }
        }
        return(nHash);
      }
    }

    /// <summary>
    /// Gets the cipher algorithm used.
    /// </summary>
    /// <value>The <see cref="FinCipher"/> algorithm used.</value>
    public FinCipher CipherAlgorithm
    {
      get
      {
        return(FinCipher.TwoKeyTripleDES);
      }
    }

    /// <summary>
    /// Gets the cipher minimum key length in bytes.
    /// </summary>
    /// <value>The minimum key length in bytes.</value>
    public int MinKeyLength
    {
      get
      {
        int nMinKeyLength = 0;
        if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
              nMinKeyLength = 89;
              break;
            case 2:
            case 3:
            case 4:
            case 5:
              nMinKeyLength = 128;
              break;
            case 6:
            case 7:
            case 8:
            case 9:
            case 10:
              nMinKeyLength = 192;
              break;
          }
        }
        return(nMinKeyLength);
      }
    }

    /// <summary>
    /// Gets the cipher maximum key length in bytes.
    /// </summary>
    /// <value>The maximum key length in bytes.</value>
    public int MaxKeyLength
    {
      get
      {
        int nMaxKeyLength = 0;
        if (m_sSecurityProcCode == "RDH")
        {
          switch (m_nSecurityProcVersion)
          {
            case 1:
              nMaxKeyLength = 96;
              break;
            case 2:
            case 3:
            case 4:
            case 5:
              nMaxKeyLength = 256;
              break;
            case 6:
            case 7:
            case 8:
            case 9:
            case 10:
              nMaxKeyLength = 512;
              break;
          }
        }
        return(nMaxKeyLength);
      }
    }


    /// <summary>
    /// Gets the hash algorithm used for fingerprints.
    /// </summary>
    /// <value>The <see cref="FinHash"/> algorithm used for fingerprints.</value>
    public FinHash FingerprintHashAlgorithm
    {
      get
      {
        FinHash nHash = FinHash.None;
        if (m_sSecurityProcCode == "RDH")
        {
          if (m_nSecurityProcVersion < 6)
            nHash = FinHash.RipeMD160;
          else
            nHash = FinHash.Sha256;
        }
        else if (m_sSecurityProcCode == "PIN")
        {
          nHash = FinHash.RipeMD160;
        }
        return(nHash);
      }
    }

    public override System.String ToString()
    {
      return( String.Format("{0}-{1}", m_sSecurityProcCode, m_nSecurityProcVersion) );
    }


    // Members
    /// <summary>
    /// The security procedure code.
    /// </summary>
    private string m_sSecurityProcCode;

    /// <summary>
    /// The security procedure version.
    /// </summary>
    private int m_nSecurityProcVersion;
  }
}
