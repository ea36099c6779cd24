using Galvira.Swift;

namespace Galvira.FinTS
{
  /// <summary>
  /// A class to transport a FinTS "PIN/TAN" authentication challenge.
  /// </summary>
  /// <remarks>
  /// The Challenge is an empty string for an SMS based TAN but may
  /// contain some ASCII text for chipTAN or mobileTAN.
  /// For hhduc or binary challenges ChallengeHHDUC or ChallengeBinary may
  /// contain a string or byte buffer, respectively.
  /// </remarks>
  public class FinChallengeInfo
  {
    /// <summary>
    /// Challenge is empty string for an SMS TAN, but may contain ASCII challenge text.
    /// </summary>
    public string Challenge;

    /// <summary>
    /// Date at which this challenge will expire at the latest.
    /// </summary>
    public SwiftDate ChallengeExpiryDate;

    /// <summary>
    /// Time at which this challenge will expire at the latest.
    /// </summary>
    public SwiftTime ChallengeExpiryTime;

    /// <summary>
    /// Text string to render an "hhduc" optical "color flicker" challenge.
    /// </summary>
    public string ChallengeHHDUC;

    /// <summary>
    /// Optional string containing HTML instructions to present the challenge.
    /// </summary>
    public string ChallengeHTML;

    /// <summary>
    /// Uninterpreted binary challenge data.
    /// </summary>
    public FinByteBuffer ChallengeBinary;

    /// <summary>
    /// Uninterpreted transport container for a matrix code challenge ("chipTAN optisch"),
    /// to be rendered e.g. by displaying a MatrixCode image.
    /// </summary>
    public byte[] ChallengeMatrixCode;
  }
}
