/*
 * Builds and registers .NET Remoting TCP channels with binary formatting, as a TCP counterpart to
 * the IPC helper. The single instance keeps no state. It only constructs channels and wraps
 * ChannelServices registration, which here lets exceptions such as duplicate registration reach
 * the caller.
 */
using System;
using System.Collections;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;

namespace CalneVex
{
    public class NamedTcpChannel
    {
        static NamedTcpChannel _namedTcpChannel;

        public static NamedTcpChannel Instance
        {
            get
            {
                if (_namedTcpChannel == null)
                {
                    _namedTcpChannel = new NamedTcpChannel();
                }
                return _namedTcpChannel;
            }
        }

        public void UnregisterTcpChannel(TcpChannel tcpChannel)
        {
            ChannelServices.UnregisterChannel(tcpChannel);
        }

        public void RegisterTcpChannel(TcpChannel tcpChannel)
        {
            ChannelServices.RegisterChannel(tcpChannel, false);
        }

        public TcpChannel GetTcpClientChannel()
        {
            var clientProvider = new BinaryClientFormatterSinkProvider();
            var serverProvider = new BinaryServerFormatterSinkProvider();

            IDictionary props = new Hashtable();
            // Port 0 lets the system choose a free port, and a new GUID name keeps the channel
            // name distinct from other registered channels.
            props["port"] = 0;
            props["name"] = Guid.NewGuid().ToString();

            var tcpChannel = new TcpChannel(props, clientProvider, serverProvider);
            return tcpChannel;
        }

        public TcpChannel GetTcpServerChannel(int port)
        {
            // A new GUID name on each call keeps repeated server channels from clashing by name.
            return GetTcpServerChannel(Guid.NewGuid().ToString(), port);
        }

        public TcpChannel GetTcpServerChannel(string channelName, int port)
        {
            // A null client provider leaves the client side to the channel's default sink chain.
            BinaryClientFormatterSinkProvider clientProvider = null;
            var serverProvider = new BinaryServerFormatterSinkProvider();

            IDictionary props = new Hashtable();
            props["port"] = port;
            props["name"] = channelName;

            var tcpChannel = new TcpChannel(props, clientProvider, serverProvider);
            return tcpChannel;
        }
    }
}
