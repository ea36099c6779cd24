/*
 * Exchanges message buffers over one persistent TCP connection, optionally tunnelled through a
 * SOCKS5 proxy that is set once for the whole process. Connect splits an optional port from the
 * address, resolves the host and opens the socket. With a proxy, it also runs the SOCKS5 greeting,
 * the optional username/password login and the connect request. SendReceive then writes each
 * request and reads each reply on that same network stream, optionally through a filter, until
 * Disconnect closes it. Socket and I/O failures are turned into FinCommServiceException codes by
 * one shared mapping helper.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;


namespace Galvira.FinTS
{
    public class FinCommServiceTcp : IFinCommService
    {
        //----------------------------------------------------------------
        #region Data members
        //
        private static FinSocks5Proxy g_aProxy = null;

        private FinCommServiceState m_nState = 0;

        /// <summary>
        /// Assigned before any network step, so after a failed Connect it holds the attempted
        /// address, including any port suffix, while the state is left as it was.
        /// </summary>
        private string m_sCommAddress = null;
        private IFinFilter m_aFilter = null;

        /// <summary>
        /// Created in Connect and closed in Disconnect. SendReceive relies on it and the stream
        /// below being set whenever the state is Connected.
        /// </summary>
        private TcpClient m_aTcpClient = null;
        private NetworkStream m_aNetStream = null;

        #endregion
    
        //----------------------------------------------------------------
        #region Constructors & Destructor
        //

        public FinCommServiceTcp()
        {
        }
    
        #endregion

        //----------------------------------------------------------------
        #region Properties
        //

        public static FinSocks5Proxy Proxy
        {
            // Shared by all instances. Connect reads it once, so replacing it affects only later
            // connections.
            get { return g_aProxy; }
            set { g_aProxy = value; }
        }

        #endregion

        //----------------------------------------------------------------
        #region IFinCommService interface implementation
        //

        public FinCommServiceState State
        { get { return m_nState; } }

        /// <summary>
        /// Returns the full address given to Connect, including a ":port" suffix if one was
        /// present.
        /// </summary>
        public string CommAddress
        { get { return m_sCommAddress; } }

        /// <summary>
        /// Connect ignores its suffix argument, so this is always null.
        /// </summary>
        public string CommAddressSuffix
        { get { return null; } }

        /// <summary>
        /// Expects "host" or "host:port", where host is a dotted IP address or a DNS name; without
        /// a parsable port, 3000 is used. A null or empty address throws argument exceptions, and
        /// connecting twice throws InvalidOperationException.
        /// </summary>
        public void Connect(string sCommAddress, string sCommAddressSuffix, IFinFilter aFilter)
        {
            if (sCommAddress == null) throw new ArgumentNullException();
            if (sCommAddress.Length == 0) throw new ArgumentOutOfRangeException();

            if (m_nState == FinCommServiceState.Connected)
                throw new InvalidOperationException("CommService instance is already connected.");


            // Make local backups so that they're recovered in case
            // of an exception
            //
            m_sCommAddress = sCommAddress;
            m_aFilter = aFilter;
    

            // Extract port number
            //

            int nPort = 3000;

            // The last colon is the port separator, e.g. "server:4000" gives host "server" and
            // port 4000. If the text after it is not a valid int, the swallowed exception leaves
            // the full string as host and port 3000, and host parsing then reports BadCommAddress.
            int nOffset = sCommAddress.LastIndexOf(':');
            if (nOffset >= 0)
            {
                try
                {
                    nPort = int.Parse(sCommAddress.Substring(nOffset + 1));
                    sCommAddress = sCommAddress.Substring(0, nOffset);
                }
                catch
                {
                }
            }


            // Determined the host IP address to connect to, which is 
            // either a dotted IP address directly or the resolved IP
            // address of a server name (DNS).
            //
            IPAddress aHostAddr = _IPAddressFromCommAddress(sCommAddress);

            // Copied once so that the greeting, login and connect request below all use the same
            // proxy settings.
            FinSocks5Proxy aProxy = Proxy;

            // The target was resolved locally above, so the SOCKS5 connect request carries an IP
            // address rather than a name. Resolution errors surface as BadCommAddress before any
            // socket is created.
            try
            {

                // Create a TcpClient and connect it, using either a SOCKS5
                // proxy or a direct connection.
                //
                m_aTcpClient = new TcpClient();

                if (aProxy == null)
                {
                    // Without a proxy the socket goes straight to the resolved host on the parsed
                    // port.
                    m_aTcpClient.Connect(aHostAddr, nPort);
                }
                else
                {
                    // Determined the proxy IP address to connect to, which is 
                    // either a dotted IP address directly or the resolved IP
                    // address of a server name (DNS).
                    //
                    IPAddress aProxyAddr = _IPAddressFromCommAddress(aProxy.Address);

                    // With a proxy the socket goes to the proxy; the real target is named only in
                    // the SOCKS5 connect request below.
                    m_aTcpClient.Connect(aProxyAddr, aProxy.Port);
                }


                // Get network stream from TCP client
                //
                m_aNetStream = m_aTcpClient.GetStream();


                if (aProxy != null)
                {
                    // Send client greeting and receive server choice
                    //

                    byte[] abClientMethods;

                    // Username/password (method 0x02) is offered only when both values are
                    // non-empty. "No authentication" (0x00) is always offered, so the proxy may
                    // pick it.
                    if (aProxy.UserName != null && aProxy.UserName.Length > 0 &&
                        aProxy.Password != null && aProxy.Password.Length > 0)
                    {
                        // Offer username/password authentication and no authentication
                        //
                        abClientMethods = new byte[] { 0x00, 0x02 };
                    }
                    else
                    {
                        // Only offer "no authentication"
                        //
                        abClientMethods = new byte[] { 0x00 };
                    }

                    // The proxy's choice decides whether the login step runs; with 0x00 the code
                    // goes straight to the connect request.
                    byte nServerMethod =
                        FinSocks5.NegotiateAuthenticationMethod(m_aNetStream, abClientMethods);

                    // Server chose username/password authentication
                    //
                    if (nServerMethod == 0x02)
                    {
                        FinSocks5.Authenticate(m_aNetStream, aProxy.UserName, aProxy.Password);
                    }

                    // Sends the resolved target address and port to the proxy over the same stream
                    // that SendReceive later uses for message traffic.
                    FinSocks5.Connect(m_aNetStream, aHostAddr, nPort);
                }
            }
            catch (SocketException xSocket)
            {
                // Only SocketException is translated here; other exception types pass through
                // unchanged. The helper always throws, so a failed Connect never reaches the state
                // change below.
                _RethrowSocketException(xSocket);
            }


            // Successfully connected
            //
            m_nState = FinCommServiceState.Connected;
        }

        /// <summary>
        /// Can be called in any state; when not connected it only clears the filter. The state
        /// becomes Disconnected even if closing throws a SocketException.
        /// </summary>
        public void Disconnect()
        {
            if (m_nState == FinCommServiceState.Connected)
            {
                // Close connection while ignoring any errors
                //
                try
                {
                    m_aNetStream.Close();
                    m_aTcpClient.Close();
                    m_aTcpClient = null;
                }
                catch (SocketException)
                {
                }
                finally
                {
                    m_nState = FinCommServiceState.Disconnected;
                }
            }

            m_aFilter = null;
        }

        /// <summary>
        /// Writes the request and reads one reply on the connection Connect opened. nTimeout, in
        /// milliseconds, limits only receiving, and 0 means the receive never times out. Negative
        /// values and calls before Connect throw.
        /// </summary>
        public FinMessageBuffer SendReceive(FinMessageBuffer aReqBuf, int nTimeout)
        {
            if (aReqBuf == null) throw new ArgumentNullException();
            if (nTimeout < 0) throw new ArgumentOutOfRangeException();

            if (m_nState == FinCommServiceState.Disconnected)
                throw new InvalidOperationException("There is no established connection.");


            FinMessageBuffer aRspBuf = null;

            try
            {
                // Set on every call because the client is reused, so each exchange gets its own
                // limit rather than the previous one.
                m_aTcpClient.ReceiveTimeout = nTimeout;

                // Send request to socket, possibly through filter stream
                //
                
                Stream aOut = m_aNetStream;

                // A filter stream is wrapped around the network stream on each call and not
                // closed, so the network stream stays open for the next exchange.
                if (m_aFilter != null)
                    aOut = m_aFilter.OutputFilter(aOut);

                aReqBuf.Write(aOut);
                // Flushing pushes any data held back by the filter onto the socket before the
                // reply is awaited.
                aOut.Flush();


                // Receive response from socket, possibly through filter stream
                //
                
                Stream aIn = m_aNetStream;

                if (m_aFilter != null)
                    aIn = m_aFilter.InputFilter(aIn);

                aRspBuf = FinMessageBuffer.Read(aIn);
            }
            catch (IOException xIO)
            {
                // Rethrow socket exception?
                //
                if (xIO.InnerException is SocketException)
                {
                    // NetworkStream wraps socket errors in IOException. Unwrapping lets a receive
                    // timeout, error 10060, map to ConnectFailure instead of a generic I/O error.
                    _RethrowSocketException((SocketException) xIO.InnerException);
                }
                else
                {
                    // Otherwise throw a protocol exception
                    //
                    throw new FinCommServiceException(
                        FinCommServiceExceptionCode.ProtocolError, "I/O Error", xIO);
                }
            }
            catch (SocketException xSocket)
            {
                _RethrowSocketException(xSocket);
            }

            return aRspBuf;
        }

        #endregion

        // ----------
        // Private methods
        //

        private IPAddress _IPAddressFromCommAddress(string sCommAddress)
        {
            IPAddress aHostAddr = null;

            // Anything that is neither an IP literal nor a valid DNS name, such as an empty string
            // or text with spaces, ends in BadCommAddress. The same check is applied to the proxy
            // address.
            switch (Uri.CheckHostName(sCommAddress))
            {
            case UriHostNameType.IPv4:
            case UriHostNameType.IPv6:
                {
                    aHostAddr = IPAddress.Parse(sCommAddress);
                }
                break;

            case UriHostNameType.Dns:
                {
                    aHostAddr = _ResolveDns(sCommAddress);
                }
                break;

            default:
                throw new FinCommServiceException(FinCommServiceExceptionCode.BadCommAddress);
            }

            return aHostAddr;
        }

        private IPAddress _ResolveDns(string sCommAddress)
        {
            IPAddress aHostAddr = null;

            // Resolve server DNS name
            //
            try
            {
                // Only the first address the resolver returns is used; other addresses of the host
                // are not tried.
                aHostAddr = Dns.GetHostEntry(sCommAddress).AddressList[0];
            }
            catch (SocketException xSock)
            {
                throw new FinCommServiceException(FinCommServiceExceptionCode.BadCommAddress, "Socket Error", xSock);
            }

            return aHostAddr;
        }

        /// <summary>
        /// Sorts the Windows Sockets error code into one of three codes and always throws, keeping
        /// the original exception as the inner exception. For example, 10054 gives
        /// ConnectionClosed, while any unlisted code gives ProtocolError.
        /// </summary>
        private void _RethrowSocketException(SocketException xSocket)
        {
            FinCommServiceExceptionCode nErr;
            switch (xSocket.ErrorCode)
            {
            // Protocol errors
            //
            case 10050: // WSAENETDOWN
            case 10052: // WSAENETRESET
                nErr = FinCommServiceExceptionCode.ProtocolError;
                break;

            // Connection errors
            //
            case 10051: // WSAENETUNREACH
            case 10060: // WSAETIMEDOUT
            case 10061: // WSAECONNREFUSED
            case 10064: // WSAEHOSTDOWN
            case 10065: // WSAEHOSTUNREACH
            case 11001: // WSAHOST_NOT_FOUND
            case 11002: // WSATRY_AGAIN
            case 11004: // WSANO_DATA
                nErr = FinCommServiceExceptionCode.ConnectFailure;
                break;

            // Connection closed (client or server)
            //
            case 10053: // WSAECONNABORTED
            case 10054: // WSAECONNRESET
                nErr = FinCommServiceExceptionCode.ConnectionClosed;
                break;

            // Other socket exceptions we don't care about.
            //
            case 10055: // WSAENOBUFS
            case 10057: // WSAENOTCONN
            case 10058: // WSAESHUTDOWN
            case 10059: // WSAETOOMANYREFS
            case 10062: // WSANOTINITIALISED
            case 10063: // WSAENAMETOOLONG
            case 11003: // WSANOTRECOVERABLE
            default:
                nErr = FinCommServiceExceptionCode.ProtocolError;
                break;
            }
            throw new FinCommServiceException(nErr, "Socket Error", xSocket);
        }
    
    }
}
