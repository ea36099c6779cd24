/*
 * Sends message buffers to a server as HTTP or HTTPS POST requests and returns the reply body as a
 * message buffer. Connect opens no socket. It only checks the address, stores the URL and filter,
 * and fixes the keep-alive choice. SendReceive then builds a fresh request for every exchange. An
 * optional filter wraps both the request and the response stream. Failures from the web stack are
 * traced through FinMonitor and turned into FinCommServiceException codes.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace Galvira.FinTS
{
    public class FinCommServiceHttp : IFinCommService
    {
        //----------------------------------------------------------------
        #region Data members
        //

        // global application-level flags
        //
        private static bool g_fKeepAlive = true;

        // state
        //
        private FinCommServiceState m_nState = 0;
    
        /// <summary>
        /// Assigned only after all of Connect's checks pass, so a rejected address leaves the
        /// previous value in place. Disconnect does not clear it, so CommAddress still reports the
        /// last address afterwards.
        /// </summary>
        private string m_sCommAddress = null;
        /// <summary>
        /// Parsed form of the address and the target of every request SendReceive builds. It is
        /// null until Connect succeeds and is set back to null by Disconnect.
        /// </summary>
        private Uri    m_aUrl = null;
        /// <summary>
        /// Optional. When null, the body is written to and read from the HTTP streams directly.
        /// </summary>
        private IFinFilter m_aFilter = null;

        // instance-level flags
        //
        private bool m_fKeepAlive;

        #endregion
    
        //----------------------------------------------------------------
        #region Constructors & Destructor
        //

        static FinCommServiceHttp()
        {

            // Turn off the "Expect: 100-Continue" mechanism, which some
            // servers do not handle.
            //
            ServicePointManager.Expect100Continue = false;
        }

        /// <summary>
        /// No setup happens here; all configuration comes from Connect.
        /// </summary>
        public FinCommServiceHttp()
        {
        }
    
        #endregion

        //----------------------------------------------------------------
        #region Properties
        //

        private static bool KeepAlive
        {
            // Process-wide default that Connect copies into each instance, so a change affects
            // only later Connect calls, not instances that are already connected.
            get { return g_fKeepAlive; }
            set { g_fKeepAlive = value; }
        }

        #endregion

        //----------------------------------------------------------------
        #region IFinCommService interface implementation
        //

        public FinCommServiceState State
        { get { return m_nState; } }

        /// <summary>
        /// Returns the address exactly as passed to Connect, not the normalised Uri form.
        /// </summary>
        public string CommAddress
        { get { return m_sCommAddress; } }

        /// <summary>
        /// Connect ignores its suffix argument, so this is always null.
        /// </summary>
        public string CommAddressSuffix
        { get { return null; } }

        /// <summary>
        /// Checks and records the endpoint without any network traffic; the server is first
        /// contacted in SendReceive. A null or empty address throws argument exceptions, and a
        /// second Connect without Disconnect throws InvalidOperationException.
        /// </summary>
        public void Connect(string sCommAddress, string sCommAddressSuffix, IFinFilter aFilter)
        {
            if (sCommAddress == null) throw new ArgumentNullException();
            if (sCommAddress.Length == 0) throw new ArgumentOutOfRangeException();

            if (m_nState == FinCommServiceState.Connected)
                throw new InvalidOperationException("CommService instance is already connected.");

        
            // Set the instance flags from the static flags
            //
            m_fKeepAlive = g_fKeepAlive;

            // Store the URL
            //
            try
            {
                // Relative or malformed strings make the Uri constructor throw. That exception is
                // mapped to BadCommAddress below, so callers see one exception type for every
                // address problem.
                m_aUrl = new Uri(sCommAddress);
            }
            catch(UriFormatException xUri)
            {
                throw new FinCommServiceException(FinCommServiceExceptionCode.BadCommAddress,
                    "Communications address is not a valid URL.", xUri);                
            }

            // Make sure the protocol is HTTP or HTTPS
            //
            if (m_aUrl.Scheme != Uri.UriSchemeHttp && m_aUrl.Scheme != Uri.UriSchemeHttps)
            {
                // Cleared so a rejected scheme, e.g. ftp, leaves no half-configured URL behind;
                // the state is not changed.
                m_aUrl = null;
                throw new FinCommServiceException(FinCommServiceExceptionCode.BadCommAddress,
                    "Only HTTP and HTTPS protocol schemes are allowed.");
            }

            // Keep-alive is turned off for these servers.
            if (sCommAddress == "https://hbci.postbank.de/banking/hbci.do" ||
                sCommAddress == "https://hbci-pintan.gad.de/cgi-bin/hbciservlet")
            {
                // Overrides the copied global flag for this instance only. The comparison is exact
                // and case-sensitive, so a trailing slash or different casing keeps keep-alive on.
                m_fKeepAlive = false;
            }

            // The following sites are using improper certificates and we
            // accept them anyway.
            //
            if (_IsImproperCertificateSite(sCommAddress))
            {
                ServicePointManager.ServerCertificateValidationCallback +=
                    new RemoteCertificateValidationCallback(_ValidateServerCertificate);
            }

            // Store the comm address
            m_sCommAddress = sCommAddress;

            // Store the filter
            m_aFilter = aFilter;

            // Successfully connected
            m_nState = FinCommServiceState.Connected;
        }

        /// <summary>
        /// Only resets fields; no connection is closed here because SendReceive closes each
        /// response itself. Calling this while already disconnected has no further effect, and the
        /// address string is kept.
        /// </summary>
        public void Disconnect()
        {
            m_nState = FinCommServiceState.Disconnected;
            m_aUrl   = null;
            m_aFilter = null;
        }

        /// <summary>
        /// Performs one POST per call: the request buffer becomes the body and the body of the
        /// reply is parsed into the result. nTimeout is in milliseconds and must not be negative; 0
        /// leaves the request's own timeout settings untouched. Calling before Connect throws
        /// InvalidOperationException.
        /// </summary>
        public FinMessageBuffer SendReceive(FinMessageBuffer aReqBuf, int nTimeout)
        {
            if (aReqBuf == null) throw new ArgumentNullException();
            if (nTimeout < 0) throw new ArgumentOutOfRangeException();

            if (m_nState == FinCommServiceState.Disconnected)
                throw new InvalidOperationException("There is no established connection.");


            // Setup HTTP POST request
            //
            HttpWebRequest aHttpReq = (HttpWebRequest) HttpWebRequest.Create(m_aUrl);

            aHttpReq.Method      = "POST";
            aHttpReq.UserAgent   = "Galvira";
            // Redirects are not followed, so a 3xx reply reaches the status check below instead of
            // the body being posted to another location.
            aHttpReq.AllowAutoRedirect = false;
            aHttpReq.ContentType = "text/plain";
            aHttpReq.ProtocolVersion = HttpVersion.Version11;
            aHttpReq.AllowWriteStreamBuffering = true;                        
            // Pipelining is tied to keep-alive because it needs a persistent connection; both
            // follow the flag chosen in Connect.
            aHttpReq.KeepAlive   = m_fKeepAlive;
            aHttpReq.Pipelined   = m_fKeepAlive;            

            // Set per-request timeout if we have one.
            // An operation with a timeout of 0 will never time out.
            //
            if (nTimeout != 0)
            {
                // The wait for the response and every stream read or write get the same limit,
                // e.g. 30000 allows 30 seconds for each.
                aHttpReq.Timeout = nTimeout;
                aHttpReq.ReadWriteTimeout = nTimeout;
            }

            // Send request and receive response.
            //
            FinMessageBuffer aRspBuf = null;
            // Declared outside the try so the finally block can close it on every path, including
            // the redirect rejection.
            HttpWebResponse  aHttpRsp = null;

            // A FinCommServiceException thrown in here, such as the redirect rejection, is not a
            // WebException. It passes the handler below unchanged while the finally still closes
            // the response.
            try
            {
                //--------------------------------------------------------
                // Send the request
                //

                Stream aOutStream = aHttpReq.GetRequestStream();

                // The request body is only complete once this stream is closed, which the finally
                // below does before GetResponse is called.
                if (m_aFilter != null)
                    aOutStream = m_aFilter.OutputFilter(aOutStream);

                // The stream is closed even if writing fails, so no request stream stays open when
                // the exception leaves the method.
                try
                {
                    aReqBuf.Write(aOutStream);
                    aOutStream.Flush();
                }
                finally
                {
                    aOutStream.Close();
                    aOutStream = null;
                }

                //--------------------------------------------------------
                // Receive the response
                //
                aHttpRsp = (HttpWebResponse) aHttpReq.GetResponse();

                // Dump response headers to output
                //

                FinMonitor.Singleton.Trace(null, "---- HTTP request");
                // Request details are traced only after a response has arrived; a failed request
                // is traced in the WebException handler instead.
                FinMonitor.Singleton.Trace(null, string.Format(
                    "HTTP/{0} {1} {2}", aHttpReq.ProtocolVersion, aHttpReq.Method, aHttpReq.RequestUri.ToString()));
                FinMonitor.Singleton.Trace(null, aHttpReq.Headers.ToString());

                FinMonitor.Singleton.Trace(null, "---- HTTP response");
                FinMonitor.Singleton.Trace(null, string.Format(
                    "HTTP/{0} {1} {2}", aHttpRsp.ProtocolVersion, (int) aHttpRsp.StatusCode, aHttpRsp.StatusDescription));
                FinMonitor.Singleton.Trace(null, aHttpRsp.Headers.ToString());


                // Ignore any attempts at HTTP redirection as allowed by the various
                // RFCs concerning HTTP.
                //
                if ((int) aHttpRsp.StatusCode >= 300 && (int) aHttpRsp.StatusCode <= 399)
                    throw new FinCommServiceException(FinCommServiceExceptionCode.ProtocolError,
                        "HTTP redirection not allowed.");
                

                // And finally, read the HTTP response
                //
                Stream aInStream = aHttpRsp.GetResponseStream();

                // The response is parsed only after passing through the filter, if one was given
                // to Connect.
                if(m_aFilter != null)
                    aInStream = m_aFilter.InputFilter(aInStream);

                try
                {
                    // Read consumes the response stream, and the stream is closed afterwards even
                    // when parsing throws.
                    aRspBuf = FinMessageBuffer.Read(aInStream);
                }
                finally
                {
                    aInStream.Close();
                    aInStream = null;
                }
            }
            catch(WebException xWeb)
            {
                // Dump interesting parts of exception and response headers
                //
                FinMonitor.Singleton.Trace(null, "---- HTTP request");
                FinMonitor.Singleton.Trace(null, string.Format(
                    "HTTP/{0} {1} {2}", aHttpReq.ProtocolVersion, aHttpReq.Method, aHttpReq.RequestUri.ToString()));
                FinMonitor.Singleton.Trace(null, aHttpReq.Headers.ToString());

                FinMonitor.Singleton.Trace(null, "---- WebException");
                FinMonitor.Singleton.Trace(null, xWeb.ToString());
                // The inner exception often carries the socket-level cause. Its codes are traced
                // for diagnosis but play no part in choosing the error code below.
                if (xWeb.InnerException != null)
                {
                    FinMonitor.Singleton.Trace(null, "---- inner WebException");
                    FinMonitor.Singleton.Trace(null, xWeb.InnerException.ToString());

                    if (xWeb.InnerException is SocketException)
                    {
                        SocketException xSocket = (SocketException) xWeb.InnerException;

                        FinMonitor.Singleton.Trace(null, "---- inner SocketException");
                        FinMonitor.Singleton.Trace(null, xSocket.ErrorCode.ToString());
                        FinMonitor.Singleton.Trace(null, xSocket.NativeErrorCode.ToString());
                    }
                }

                // Interpret the exception
                //
                FinCommServiceExceptionCode nErr;
                string                      sReason;
                
                // The status name is embedded in the messages, e.g. a timeout yields "No response
                // within given timeout (Timeout).".
                string  sStatus = xWeb.Status.ToString();

                switch(xWeb.Status)
                {
                // "Either the service point or endpont I/O operation
                //  did not complete before the time ou specified"
                //
                case WebExceptionStatus.Timeout:
                    nErr = FinCommServiceExceptionCode.Timeout;
                    sReason = "No response within given timeout (" + sStatus + ").";
                    break;

                // "The connection with the server was terminated abnormally"
                //
                case WebExceptionStatus.ConnectionClosed:
                    nErr = FinCommServiceExceptionCode.ConnectionClosed;
                    sReason = "Unexpected loss of connection (" + sStatus + ").";
                    break;

                // Failed to connect to server for some known reason
                //
                case WebExceptionStatus.NameResolutionFailure:
                // Name lookup and connect failures share one code, so only the inner exception
                // tells them apart.
                case WebExceptionStatus.ConnectFailure:
                    nErr = FinCommServiceExceptionCode.ConnectFailure;
                    sReason = "Failed to connect to server (" + sStatus + ").";
                    break;

                // Report other HTTP protocol errors (e.g. HTTP status != 200)
                //
                case WebExceptionStatus.ProtocolError:
                    nErr = FinCommServiceExceptionCode.ProtocolError;

                    // For ProtocolError the server's reply is attached to the exception. A 503
                    // reply described as "Service Unavailable" gives the reason "503 Service
                    // Unavailable".
                    HttpWebResponse aHttpErrorRsp = (HttpWebResponse) xWeb.Response;
 
                    sReason = string.Format("{0} {1}", (int) aHttpErrorRsp.StatusCode, aHttpErrorRsp.StatusDescription);

                    // Output whole HTTP response
                    //
                    FinMonitor.Singleton.Trace(null, "---- HTTP error response");
                    FinMonitor.Singleton.Trace(null, string.Format(
                        "HTTP/{0} {1} {2}", aHttpErrorRsp.ProtocolVersion,
                            (int) aHttpErrorRsp.StatusCode, aHttpErrorRsp.StatusDescription));
                    FinMonitor.Singleton.Trace(null, aHttpErrorRsp.Headers.ToString());
                    break;
                
                // Return all other problems as simple communication exceptions
                //
                default:
                    // Unlisted statuses, such as SendFailure or TrustFailure, get the same code as
                    // HTTP errors and differ only by the status name in the message.
                    nErr = FinCommServiceExceptionCode.ProtocolError;
                    sReason = "CommService failure (" + sStatus + ").";
                    break;
                }
                
                // Rethrow communication exception
                throw new FinCommServiceException(nErr, sReason, xWeb);
            }
            finally
            {
                // Runs after success, after the redirect rejection and after the WebException
                // conversion, releasing the response's connection in each case.
                if(aHttpRsp != null)
                {
                    aHttpRsp.Close();
                    aHttpRsp = null;
                }
            }

            // Reached only after Read has returned; every failure leaves by an exception.
            return aRspBuf;
        }

        #endregion

        // ----------
        // Private methods
        //

        private static bool _IsImproperCertificateSite(string sCommAddress)
        {
            return sCommAddress.StartsWith("https://fints-integration.de.db.com/") ||
                sCommAddress.StartsWith("https://10.227.8.7:7216/tristan.deuba/hbci") ||
                sCommAddress.StartsWith("https://203.0.113.10/") ||
                sCommAddress.StartsWith("https://hbcitest.fs.petafuel.de/") ||
                sCommAddress.StartsWith("https://fints-tpb.postbank.de/banking/hbci.do");
        }

        private static bool _ValidateServerCertificate(Object aSender,
            X509Certificate aCertificate,
            X509Chain aChain,
            SslPolicyErrors nSslPolicyErrors)
        {
            // Certificate errors are only accepted for the sites known to
            // use improper certificates.
            if (nSslPolicyErrors == SslPolicyErrors.None)
                return true;

            HttpWebRequest aRequest = aSender as HttpWebRequest;
            return (aRequest != null) && (aRequest.RequestUri != null) &&
                _IsImproperCertificateSite(aRequest.RequestUri.ToString());
        }
    }
}
