/*
 * Central point for creating and registering .NET Remoting IPC channels. A lazily created single
 * instance caches one server channel per application name, so a MessageReceiver and an
 * ObjectPublisher that share a name also share one channel object. Client channels are created new
 * on every request. Server channels get a binary formatter with full type filtering and a port
 * name equal to the application name.
 */
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using System.Security.AccessControl;
using System.Security.Principal;

namespace CalneVex
{
    public class NamedIpcChannel
    {
        private static NamedIpcChannel _namedIpcChannel;

        public static NamedIpcChannel Instance
        {
            get
            {
                if (_namedIpcChannel == null)
                {
                    _namedIpcChannel = new NamedIpcChannel();
                }
                return _namedIpcChannel;
            }
        }

        /// <summary>
        /// Server channels keyed by application name; entries are only ever added, never removed,
        /// even when a channel is unregistered.
        /// </summary>
        readonly Dictionary<string, IpcServerChannel> _channels = new Dictionary<string, IpcServerChannel>();
        /// <summary>
        /// Guards _channels so that concurrent requests for the same name create only one channel.
        /// </summary>
        readonly object _synclock = new object();

        private NamedIpcChannel()
        {
        }

        public void RegisterIpcChannel(IChannel ipcChannel)
        {
            // ignore already registered channels
            try
            {
                // Because every exception is swallowed, other registration failures are silent
                // too.
                ChannelServices.RegisterChannel(ipcChannel, false);
            }
            catch { /* already registered */ }
        }

        // client channel
        public IpcClientChannel GetIpcClientChannel()
        {
            var ipcClientChannel = new IpcClientChannel();
            return ipcClientChannel;
        }

        public void UnregisterIpcChannel(IChannel ipcChannel)
        {
            // Unlike registration, failures here propagate, so callers that may meet an already
            // removed channel wrap this call.
            ChannelServices.UnregisterChannel(ipcChannel);
        }

        // server channel
        // create an explicit server channel and set the TypeFilterLevel
        // to Full to permit returning an ObjRef from a server call
        public IpcServerChannel GetIpcServerChannel(string applicationName)
        {
            IpcServerChannel _channel;
            lock (_synclock)
            {
                // A cached channel is returned as is, whether or not it is currently registered.
                if (_channels.ContainsKey(applicationName))
                {
                    return _channels[applicationName];
                }

                const string network = "S-1-5-2";

                var administratorsSid =
                    new SecurityIdentifier(WellKnownSidType.BuiltinAdministratorsSid,
                    null);
                var powerUsersSid =
                    new SecurityIdentifier(WellKnownSidType.BuiltinPowerUsersSid,
                    null);
                var usersSid =
                    new SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, null);
                var guestsSid =
                    new SecurityIdentifier(WellKnownSidType.BuiltinGuestsSid, null);
                var networkSid = new SecurityIdentifier(network);

                // The arguments mean not a container, not a directory object, and initial room for
                // one entry; AddAccess grows the list as entries are added.
                var dacl = new DiscretionaryAcl(false, false, 1);

                // deny network access
                dacl.AddAccess(AccessControlType.Deny,
                    networkSid, -1,
                    InheritanceFlags.None,
                    PropagationFlags.None);

                // add access rules for the local groups
                dacl.AddAccess(AccessControlType.Allow,
                    administratorsSid, -1,
                    InheritanceFlags.None,
                    PropagationFlags.None);

                // An access mask of -1 sets every bit, so each allow entry, like the deny entry,
                // covers all rights.
                dacl.AddAccess(AccessControlType.Allow,
                    powerUsersSid, -1,
                    InheritanceFlags.None,
                    PropagationFlags.None);

                dacl.AddAccess(AccessControlType.Allow,
                    usersSid, -1,
                    InheritanceFlags.None,
                    PropagationFlags.None);

                dacl.AddAccess(AccessControlType.Allow,
                    guestsSid, -1,
                    InheritanceFlags.None,
                    PropagationFlags.None);

                // create the security descriptor
                var securityDescriptor =
                    new CommonSecurityDescriptor(false, false,
                        ControlFlags.OwnerDefaulted |
                        ControlFlags.GroupDefaulted |
                        ControlFlags.DiscretionaryAclPresent,
                        null, null, null, dacl);

                var binaryServerFormatterSinkProvider =
                    new BinaryServerFormatterSinkProvider();
                binaryServerFormatterSinkProvider.TypeFilterLevel = TypeFilterLevel.Full;

                var properties = new Hashtable();
                properties["portName"] = applicationName;

                // Mono's IpcServerChannel has no constructor taking the security descriptor,
                // so the DACL above is not applied to the channel.
                _channel = new IpcServerChannel(
                    properties,
                    binaryServerFormatterSinkProvider);

                // This point is reached only for a new name, so Add never sees a duplicate key.
                _channels.Add(applicationName, _channel);
            }

            return _channel;
        }
    }
}
