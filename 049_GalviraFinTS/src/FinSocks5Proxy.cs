/*
 * Holds the connection settings of a SOCKS v5 proxy: host, port and optional user name and
 * password. All of them are checked once in the constructor and are read-only afterwards.
 */
using System;
using System.Net;
using System.Net.Sockets;

namespace Galvira.FinTS {

    public class FinSocks5Proxy {

        private readonly string m_sAddress; 
        private readonly int m_nPort;
        private readonly string m_sUserName;
        private readonly string m_sPassword;

        /// <summary>
        /// Without credentials, both user name and password stay null.
        /// </summary>
        public FinSocks5Proxy(string sAddress, int nPort) : this(sAddress, nPort, null, null) {
        }

        public FinSocks5Proxy(string sAddress, int nPort, string sUserName, string sPassword) {
            
            if (sAddress == null) {
                throw new ArgumentNullException();
            }
            if (sAddress.Length == 0) {
                throw new ArgumentException();
            }
            if (nPort < 0 || nPort > 65535) {
                throw new ArgumentException();
            }
            // Only the upper limit of 255 characters is checked here, so null and empty
            // credentials pass.
            if (sUserName != null && sUserName.Length > 255) {
                throw new ArgumentException();
            }
            if (sPassword != null && sPassword.Length > 255) {
                throw new ArgumentException();
            }

            // An absolute URI string is reduced to its host, so any scheme, port or path in it is
            // dropped and nPort is used instead.
            if (Uri.IsWellFormedUriString(sAddress, UriKind.Absolute)) {
                Uri aUri = new Uri(sAddress);
                sAddress = aUri.Host;
            }
            // Only DNS names and IPv4 or IPv6 literals are accepted; CheckHostName reports
            // anything else as Basic or Unknown.
            UriHostNameType nType = Uri.CheckHostName(sAddress);
            if (nType != UriHostNameType.Dns && nType != UriHostNameType.IPv4 && nType != UriHostNameType.IPv6) {
                throw new ArgumentException();
            }

            m_sAddress = sAddress;
            m_nPort = nPort;
            m_sUserName = sUserName;
            m_sPassword = sPassword;
        }

        public string Address {
            get { return m_sAddress; }
        }

        public int Port {
            get { return m_nPort; }
        }

        public string UserName {
            get { return m_sUserName; }
        } 

        public string Password {
            get { return m_sPassword; }
        }
    }
}
