using System;
using System.Collections.Generic; // We need it for the security profiles

namespace Galvira.FinTS
{
  /// <summary>
  /// Represents the description of the supported security procedures of a FinTS server.
  /// </summary>
  /// <remarks>
  /// This class specifies a FinTS server's supported security procedures
  /// and determines whether a given security procedure is supported.
  /// </remarks>
  /// <seealso cref="FinSecurityProfile" />
  public class FinSecurityMethodParam
  {
    // Constructors
    /// <summary>
    /// Initializes a new instance of the <see cref="FinSecurityMethodParam"/> class.
    /// </summary>
    /// <param name="aHISHV">The 'HISHV' segment from the server.</param>
    /// <exception cref="ArgumentNullException"><paramref name="aHISHV"/> is <see langword="null"/>.</exception>
    /// <exception cref="ArgumentException"><paramref name="aHISHV"/> is not a HISHV segment.</exception>
    public FinSecurityMethodParam(FinSegment aHISHV)
    {
      if (aHISHV == null)
        throw new ArgumentNullException();

      if (aHISHV.Type != "HISHV")
        throw new ArgumentException();

      m_aHISHV = aHISHV;

      // build security profiles
      List<FinSecurityProfile> vProfiles = new List<FinSecurityProfile>(10);

      for (int i1 = 3; i1 <= 11; i1++)
      {
        string sSecurityProcCode = m_aHISHV.GetStringElement(i1, 1);
        if (sSecurityProcCode == null)
          break;

        for (int i2 = 2; i2 <= 10; i2++)
        {
          int nSecurityProcVersion = m_aHISHV.GetIntegerElement(i1, i2);
          if (nSecurityProcVersion == 0)
            break;

          vProfiles.Add(new FinSecurityProfile(sSecurityProcCode, nSecurityProcVersion));
        }
      }

      m_vProfiles = vProfiles.ToArray();
    }


    // Properties
    /// <summary>
    /// Gets the 'HISHV' segment.
    /// </summary>
    /// <value>The 'HISHV' segment, which contains the server's supported security procedures.</value>
    public FinSegment HISHV
    {
      get
      {
        return(m_aHISHV);
      }
    }

    /// <summary>
    /// Determines whether the mixing of security procedures is allowed.
    /// </summary>
    /// <value><see langword="true"/> if the mixing of security procedures is allowed; <see langword="false"/> otherwise.</value>
    public bool SecurityProfilesMixingAllowed
    {
      get
      {
        return(m_aHISHV.GetBoolElement(2, 1));
      }
    }

    /// <summary>
    /// Gets the server's supported security profiles.
    /// </summary>
    /// <value>The server's supported <see cref="FinSecurityProfile"/> s.</value>
    public FinSecurityProfile[] SecurityProfiles
    {
      get
      {
        // Copy includes any subclassed items.
        return((FinSecurityProfile[])m_vProfiles.Clone());
      }
    }


    // Methods
    /// <summary>
    /// Returns a value indicating whether a security procedure is supported.
    /// </summary>
    /// <param name="sSecurityProcCode">The security procedure code.</param>
    /// <param name="nSecurityProcVersion">The security procedure version.</param>
    /// <returns><see langword="true"/> if the specified security procedure is supported; <see langword="false"/> otherwise.</returns>
    /// <exception cref="ArgumentNullException"><paramref name="sSecurityProcCode"/> is <see langword="null"/>.</exception>
    /// <exception cref="ArgumentException">The length of <paramref name="sSecurityProcCode"/> is not 3.</exception>
    /// <exception cref="ArgumentOutOfRangeException">The value of <paramref name="nSecurityProcVersion"/> is not between '0' and '999'.</exception>
    public bool IsSupported(string sSecurityProcCode, int nSecurityProcVersion)
    {
      if (sSecurityProcCode == null)
        throw new ArgumentNullException();

      if (sSecurityProcCode.Length != 3)
        throw new ArgumentException();

      if (nSecurityProcVersion < 0 ||
          nSecurityProcVersion > 999)
        throw new ArgumentOutOfRangeException();

      for (int i = 0; i < m_vProfiles.Length; i++)
      {
        FinSecurityProfile aProfile = m_vProfiles[i];

        if (aProfile.SecurityProcCode == sSecurityProcCode &&
            aProfile.SecurityProcVersion == nSecurityProcVersion)
          return (true);
      }

      return (false);
    }


    // Members
    /// <summary>
    /// The 'HISHV' segment.
    /// </summary>
    private FinSegment m_aHISHV;

    /// <summary>
    /// The list of known security profiles.
    /// </summary>
    private FinSecurityProfile[] m_vProfiles;
  }
}
