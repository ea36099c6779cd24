using System;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace Galvira.FinTS {

    // see RFC 1928 "SOCKS v5" http://tools.ietf.org/html/rfc1928
    // FinSocks5 provides a very basic subset of SOCKS protocol to enable the use of a proxy.
    internal class FinSocks5 {

        #region SOCKS protocol

        // SOCKS v5 constants

        private const byte VERSION = 0x05;            // SOCKS protocol version

        /// <summary>
        /// Only CONNECT is ever sent; its value becomes the second byte of every request.
        /// </summary>
        private enum CommandType : byte {             // SOCKS request command code
            Connect       = 0x01                      // TCP/IP stream connection
        }
        /// <summary>
        /// The address type byte decides how many address bytes follow in a request or reply.
        /// </summary>
        private enum AddressType : byte {             // SOCKS request address type
            
            IPV4          = 0x01,                     // IPv4 host address
            DOMAINNAME    = 0x03,                     // Fully qualified domain name
            IPV6          = 0x04                      // IPv6 host address
        }
        #endregion

        #region public methods

        // Negotiates authentication method for SOCKS proxy
        // Returns selected method code.
        internal static byte NegotiateAuthenticationMethod(Stream aStream, byte[] vbAuthenticationMethods) {
            
            // One stream serves both directions, as with a network stream over the proxy socket.
            return NegotiateAuthenticationMethod(aStream, aStream, vbAuthenticationMethods);
        }
    
        // Negotiates authentication method for SOCKS proxy using separate streams for writing and reading.
        // Returns selected method code.
        internal static byte NegotiateAuthenticationMethod(Stream aWriteStream, Stream aReadStream, byte[] vbAuthenticationMethods) {
            
            if (aWriteStream == null || aReadStream == null || vbAuthenticationMethods == null) {
                throw new ArgumentNullException();
            }
            if (!aWriteStream.CanWrite || !aReadStream.CanRead) {
                throw new ArgumentException();
            }
            // The method count travels in one byte, so 1 to 255 methods are allowed.
            if (vbAuthenticationMethods.Length == 0 || vbAuthenticationMethods.Length > 0xFF) {
                throw new ArgumentException();
            }
            // send request
            aWriteStream.WriteByte(VERSION);
            // The greeting is version, count, then one byte per method; {0x05, 0x01, 0x00} offers
            // a single method, 0x00.
            aWriteStream.WriteByte((byte)vbAuthenticationMethods.Length);
            aWriteStream.Write(vbAuthenticationMethods, 0, vbAuthenticationMethods.Length);
            // Flush before reading, or a buffering stream could hold the greeting back while the
            // read waits for a reply that never comes.
            aWriteStream.Flush();
            // get response 
            _ReadByte(aReadStream);         // ignore version
            byte bSelectedMethod = _ReadByte(aReadStream);
            // 0xFF means the proxy accepted none of the offered methods. Any other value is
            // returned unchecked, so the caller must compare it with what it offered.
            if (bSelectedMethod == 0xFF) {      // no acceptable methods
                throw new FinCommServiceException(FinCommServiceExceptionCode.ProxyError,
                    "Socks5: No acceptable authentication methods.");
            }
            return bSelectedMethod;
        }

        // Authenticates the client agains the SOCKS proxy using "Usernam/Password Authentication" method.
        // The username/password authentication method and subnegotiation are defined in RFC 1929 
        // "Username/Password Authentication for SOCKS V5" http://tools.ietf.org/html/rfc1929
        internal static void Authenticate(Stream aStream, string sUserName, string sPassword) {
        
            Authenticate(aStream, aStream, sUserName, sPassword); 
        }
        
        // Authenticates the client agains the SOCKS proxy using "Usernam/Password Authentication" method
        // with separate streams for writing and reading.
        internal static void Authenticate(Stream aWriteStream, Stream aReadStream, string sUserName, string sPassword) {
            
            if (aWriteStream == null || aReadStream == null || sUserName == null || sPassword == null) {
                throw new ArgumentNullException();
            }
            if (!aWriteStream.CanWrite || !aReadStream.CanRead) {
                throw new ArgumentException();
            }
            // Each length goes out as one byte, so both strings must be 1 to 255 characters.
            if (sUserName.Length < 1 || sUserName.Length > 0xFF || 
                sPassword.Length < 1 || sPassword.Length > 0xFF) {
                throw new ArgumentException();
            }
            // send request
            aWriteStream.WriteByte(1);
            aWriteStream.WriteByte((byte)sUserName.Length);
            foreach (char c in sUserName) {
                // The checked cast makes any character above U+00FF throw OverflowException
                // instead of losing its high byte. The length byte counts characters, and that
                // equals the byte count only because each character becomes one byte.
                aWriteStream.WriteByte(checked((byte)c));
            }
            aWriteStream.WriteByte((byte)sPassword.Length);
            foreach (char c in sPassword) {
                aWriteStream.WriteByte(checked((byte)c));
            }
            aWriteStream.Flush();
            // get response
            _ReadByte(aReadStream);         // ignore sub-negotiation version
            // Any status byte other than 0 means the proxy rejected the credentials.
            if (_ReadByte(aReadStream) != 0) {
                throw new FinCommServiceException(FinCommServiceExceptionCode.ProxyError,
                    "Socks5: Authentication failure!");
            }
        }

        // Connects with the network proxy to a given IP address and port
        internal static void Connect(Stream aStream, IPAddress aIPAddress, int nPort) {
            
            Connect(aStream, aStream, aIPAddress, nPort);
        }

        // Connects with the network proxy to a given IP address and port using separate streams for write/read operations.
        internal static void Connect(Stream aWriteStream, Stream aReadStream, IPAddress aIPAddress, int nPort) {
        
            FinSocksRequest aRequest = new FinSocksRequest(CommandType.Connect, aIPAddress, nPort);
            aRequest.Send(aWriteStream, aReadStream);
        }
        #endregion

        #region private methods

        // Reads next byte from stream, with error-checking
        private static byte _ReadByte(Stream aStream) {
            
            // ReadByte returns -1 at end of stream. Throwing here keeps a closed connection from
            // being read as the byte 0xFF.
            int iByte = aStream.ReadByte();
            if (iByte == -1) {
                throw new FinCommServiceException(FinCommServiceExceptionCode.ProxyError, 
                    "Socks5: Unexpected end of stream.");
            }
            return (byte)iByte;
        }

        private static byte[] _ReadAddress(Stream aStream, AddressType nAddressType) {
            
            byte bAddressLength;
            // A domain name carries its own one-byte length prefix. IPv4 and IPv6 addresses have
            // fixed sizes of 4 and 16 bytes.
            if (nAddressType == AddressType.DOMAINNAME) {
                bAddressLength = _ReadByte(aStream);
            } else if (nAddressType == AddressType.IPV4) {
                bAddressLength = 4;
            } else if (nAddressType == AddressType.IPV6) {
                bAddressLength = 16;
            } else {
                // With an unknown type, the number of following bytes cannot be known, so the rest
                // of the reply cannot be read.
                throw new InvalidOperationException();
            }
            byte[] vbAddress = new byte[bAddressLength];
            _ReadBuffer(aStream, vbAddress);
            return vbAddress;
        }

        private static int _ReadPort(Stream aStream) {
            
            byte[] vbPort = new byte[2];
            _ReadBuffer(aStream, vbPort);
            // The port is big-endian, so the bytes 0x1F 0x90 give 8080.
            return (vbPort[0] << 8) + vbPort[1];
        }

        private static int _ReadBuffer(Stream aStream, byte[] vbBuffer) {
            
            int iReadBytes = 0;
            while (iReadBytes < vbBuffer.Length) {
                // Read may return fewer bytes than asked for, so this loops until the buffer is
                // full or Read returns 0.
                int iChunk = aStream.Read(vbBuffer, iReadBytes, vbBuffer.Length - iReadBytes);
                if (iChunk <= 0) {
                    break;
                }
                iReadBytes += iChunk;
            }
            if (iReadBytes != vbBuffer.Length) {
                throw new FinCommServiceException(FinCommServiceExceptionCode.ProxyError, 
                    "Socks5: Unexpected end of stream.");
            }
            return iReadBytes;
        }

        private static string _GetReplyErrorMessage(byte bReply) {   

            string sError = null;
            // Reply 0 means success and yields null.
            if (bReply > 0) {
                sError = "Socks5: Request failed with error code:" + (int)bReply;

                string sDetails = _GetReplyErrorDetails(bReply);
                if (sDetails != null && sDetails != string.Empty) {
                    sError += ":" + sDetails;
                }
            }
            return sError;
        }

        private static string _GetReplyErrorDetails(byte bReply) {   

         	// Codes 0x01 to 0x08 get detail text; any other code gets only the number.
         	switch (bReply) {
                case 0x01:
                    return "General SOCKS server failure.";
                case 0x02:
                    return "Connection not allowed by ruleset.";
                case 0x03:
                    return "Network unreachable.";
                case 0x04:
                    return "Host unreachable.";
                case 0x05:
                    return "Connection refused.";
                case 0x06:
                    return "TTL expired.";
                case 0x07:
                    return "Command not supported.";
                case 0x08:
                    return "Address type not supported.";
                default:
                    return null;
		    }
        }

        #endregion

        #region SOCKS request

        // This class encapsulates a SOCKS structures for requests and replies.
        private class FinSocksRequest {

            // Socks request structure is as follows:
            //      Field       Length      Description
            // -------------------------------------
            //      Version     1           SOCKS Protocol Version
            //      Command     1           SOCKS command
            //      Reserved    1           Reserved, must be 0x00
            //      AddressType 1           Address Type
            //      Address     Variable    Destination address
            //      Port        2           Port to connect to remote host 

            private CommandType m_nCommandType;
            private IPAddress m_aIPAddress;
            private int m_nPort;

            // Constructs a Socks request.
            internal FinSocksRequest (CommandType nCommandType, IPAddress aIPAddress, int nPort) {

			    // Assigning through the properties runs the null and port-range checks at
			    // construction.
			    CommandType = nCommandType;
                Address = aIPAddress;
                Port = nPort;
            }

            // Command Type
		    internal CommandType CommandType {
                get { return m_nCommandType; }
                set { m_nCommandType = value; }
            }

            // IP Address
            internal IPAddress Address {
                get { return m_aIPAddress; }
                set { 
                    if (value == null) {
                        throw new ArgumentNullException();
                    }
                    m_aIPAddress = value; 
                }
            }

            // Port
            internal int Port {
                get { return m_nPort; }
                set {
                    if (value < 0 || value > 65535) {
                        throw new ArgumentException();
                    }
                    m_nPort = value;
                }
            }

            internal byte[] MakeRequest() {

                byte[] vbAddress = m_aIPAddress.GetAddressBytes();

                // Construct SOCKS request
                int iLength = 4 + vbAddress.Length + 2;
                // A 4-byte header (version, command, reserved, address type), then the address,
                // then 2 port bytes: 10 bytes for IPv4, 22 for IPv6.
                byte[] vbRequest = new byte[iLength];

                vbRequest[0] = VERSION;
                vbRequest[1] = (byte)m_nCommandType;
                vbRequest[2] = 0x00;
                // Only IP addresses are ever sent, never the domain-name form, so the host must be
                // resolved before calling Connect.
                switch (m_aIPAddress.AddressFamily) {
                    case AddressFamily.InterNetwork:
                        vbRequest[3] = (byte)AddressType.IPV4;
                        break;
                    case AddressFamily.InterNetworkV6:
                        vbRequest[3] = (byte)AddressType.IPV6;
                        break;
                    default: 
                        throw new InvalidOperationException();
                }
                for (int i = 0; i < vbAddress.Length; i++) {
                    vbRequest[4 + i] = vbAddress[i];
                }
                // The port is written high byte first, so 443 gives 0x01 0xBB.
                vbRequest[iLength - 2] = (byte)(m_nPort >> 8);
                vbRequest[iLength - 1] = (byte)(m_nPort & 0xFF);

                return vbRequest;
            }

            internal void Send(Stream aWriteStream, Stream aReadStream) {
           
                if (aWriteStream == null || aReadStream == null) {
                    throw new ArgumentNullException();
                }
                // send command to stream
                byte[] vbRequest = MakeRequest();
                aWriteStream.Write(vbRequest, 0, vbRequest.Length);
                aWriteStream.Flush();
                // The whole reply is read before returning, so the stream is positioned at the
                // start of tunnelled data.
                _Receive(aReadStream);
            }

            private void _Receive(Stream aStream) {

                _ReadByte(aStream); // version: ignored
                byte bReply              = _ReadByte(aStream);
                _ReadByte(aStream); // reserved: ignored
                // read BND.ADDR (ignored) 
                AddressType nAddressType = (AddressType) _ReadByte(aStream);
                _ReadAddress(aStream, nAddressType);
                // read BND.PORT (ignored) 
                _ReadPort(aStream);

                // The bound address and port have already been consumed when a failure is raised.
                if (bReply != 0) {
                    // construct readable message and raise exception
                    string sError = _GetReplyErrorMessage(bReply);
                    throw new FinCommServiceException(FinCommServiceExceptionCode.ProxyError, sError);
                }
            }
        }
        #endregion
    }
}
