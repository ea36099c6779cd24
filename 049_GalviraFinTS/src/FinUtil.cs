using System;
using System.Reflection;
using System.Text;

namespace Galvira.FinTS {
  public sealed class FinUtil
  {
    public static System.Version ApiVersion
    {
      get
      {
        return Assembly.GetExecutingAssembly().GetName().Version;
      }
    }

    static public byte[] CopyBytes( byte[] vb, int nOffset, int nLength )
    {
      // Negative offset or length throws. A null array gives null, and an offset past the end
      // gives an empty array. The length is clipped to what remains, e.g. a 10-byte array with
      // offset 8 and length 5 copies 2 bytes.
      if (nOffset < 0 || nLength < 0)  throw new ArgumentException();
      if (vb == null)  return null;
      if (nOffset >= vb.Length)  return new byte[0];
      nLength= Math.Min( vb.Length - nOffset, nLength );
      byte[] vResult= new byte[nLength];
      Buffer.BlockCopy( vb, nOffset, vResult, 0, nLength );
      return vResult;
    }

    static public bool CompareBytes( byte[] vb1, byte[] vb2 )
    {
      // Reference equality also covers both arrays being null.
      if (vb1 == vb2)  return true;  // both are null
      if (vb1 == null || vb2 == null) return false;  // one is null
      int nLength1= vb1.Length;
      if (nLength1 != vb2.Length)  return false;
      for (int i= 0; i < nLength1; i++)
	if (vb1[i] != vb2[i])  return false;
      return true;
    }

    static public int CompareAcctNo( string sAcctNo1, string sAcctNo2 )
    {
      if (sAcctNo1 == sAcctNo2)  return 0;
      if (sAcctNo1 == null)  return -1;
      if (sAcctNo2 == null)  return 1;
      // Leading zeros are dropped before comparing, so "000123" equals "123", and "000" equals "".
      sAcctNo1= sAcctNo1.TrimStart( '0' );
      sAcctNo2= sAcctNo2.TrimStart( '0' );
      return String.Compare( sAcctNo1, sAcctNo2, StringComparison.CurrentCultureIgnoreCase );
    }

    static public bool IsDigits( string s )
    {
      // An empty string returns true, while null returns false.
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < '0' || s[i] > '9')  return false;
      }
      return true;
    }

    static public bool IsUpperAscii( string s )
    {
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < 'A' || s[i] > 'Z')  return false;
      }
      return true;
    }

    static public bool IsUpperOrDigits( string s )
    {
      if (s == null)  return false;
      int nLength= s.Length;
      for (int i= 0; i < nLength; i++)
      {
        if (s[i] < 'A' || s[i] > 'Z')  if (s[i] < '0' || s[i] > '9')  return false;
      }
      return true;
    }

    static public string Trim( string s )
    {
      if (s == null)  return null;
      return s.Trim();
    }

    static public string TrimBankCode( string sBankCode )
    {
      if (sBankCode == null)  return null;
      // Removes all whitespace, including inner spaces, e.g. "760 300 80" becomes "76030080".
      StringBuilder sb= new StringBuilder( sBankCode.Length );
      for (int i= 0; i < sBankCode.Length; i++)
      {
        char c= sBankCode[i];
        if (Char.IsWhiteSpace( c ))  continue;
        sb.Append( c );
      }
      return sb.ToString();
    }

    static public int DigitCount( string s )
    {
      int nResult= 0;
      if (s != null)
        for (int i= 0; i < s.Length; i++)
        {
          char c= s[i];
          if (c >= '0' && c <= '9')  nResult++;
        }
      return nResult;
    }

    static public int TryParseInt32( string s, int nDefault )
    {
      // Null, empty or unparsable input, including overflow, returns the default. The parse uses
      // the current culture.
      if (s != null && s != "")
      {
        try { nDefault= Int32.Parse( s ); }
        catch {}
      }
      return nDefault;
    }
  }
}
