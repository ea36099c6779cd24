using System;
using System.IO;

namespace Galvira.FinTS {
/// <summary>
/// Data filter for Base64 transfer encoding.
/// </summary>

public class FinFilterBase64 : Galvira.FinTS.IFinFilter {
    public FinFilterBase64() {
    }

    /// <summary>
    /// Function name of the filter function.
    /// </summary>
    /// <returns>
    /// <c>"MIM"</c> for MIME program data.
    /// </returns>
    public string FilterFunction {
        // The name and version identify this filter to the code that selects transfer encodings by
        // function name.
        get { return "MIM"; }
    }

    /// <summary>
    /// Version number of the filter function.
    /// </summary>
    /// <returns>
    /// <c>1</c> for ITU Base64 MIME transfer encoded data.
    /// </returns>
    public int FilterFunctionVersion {
        get { return 1; }
    }

    /// <summary>
    /// The size of the result after applying the filter on a section of data.
    /// </summary>
    /// <param name="nMsgSize">
    /// Size of the data that the filter should be applied to.
    /// </param>
    /// <returns>
    /// The size of the result of <c>Base64</c> encoding.
    /// </returns>
    public int FilteredOutputSize(int nMsgSize) {
        // The size is worked out by the encoding stream itself, so the value reported here always
        // agrees with what that stream writes.
        return FinFilterBase64OutputStream.Base64OutputSize(nMsgSize);
    }

    /// <summary>
    /// Create an output stream that applies the filter function.
    /// </summary>
    /// <param name="aStream">
    /// The final output stream to which you write the filtered result.
    /// </param>
    /// <returns>
    /// Base64 encoding stream.
    /// </returns>
    public Stream OutputFilter(Stream aStream) {
        // Checked here so a null stream fails at once and not later when the first read or write
        // is made.
        if (aStream == null) {
            throw new ArgumentNullException();
        }
        return new FinFilterBase64OutputStream(aStream);
    }

    /// <summary>
    /// Create an input stream that applies the filter function.
    /// </summary>
    /// <param name="aStream">
    /// The input stream from which you read the filtered result.
    /// </param>
    /// <returns>
    /// Base64 decoding stream.
    /// </returns>
    public Stream InputFilter(Stream aStream) {
        if (aStream == null) {
            throw new ArgumentNullException();
        }
        return new FinFilterBase64InputStream(aStream);
    }
};

}
