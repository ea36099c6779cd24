using System;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels.Ipc;

namespace CalneVex
{
    public class ObjectPublisher : IObjectPublisher
    {
        private IpcServerChannel _channel;
        private readonly Type _remoteType;
        private readonly string _serviceName;
        private readonly string _applicationName;

        public ObjectPublisher(string applicationName, string serviceName, Type remoteType)
        {
            _serviceName = serviceName;
            _remoteType = remoteType;

            _serviceName = serviceName;
            _applicationName = applicationName;

            try
            {
                // Exceptions from these process-wide settings are swallowed, so construction does
                // not fail on them.
                RemotingConfiguration.CustomErrorsMode = CustomErrorsModes.Off;
                RemotingConfiguration.ApplicationName = applicationName;
            }
            catch (Exception) { }
        }

        public void Publish()
        {
            _channel = NamedIpcChannel.Instance.GetIpcServerChannel(_applicationName);
            NamedIpcChannel.Instance.RegisterIpcChannel(_channel);
            RemotingConfiguration.RegisterWellKnownServiceType(_remoteType, _serviceName, WellKnownObjectMode.SingleCall);
        }

        ~ObjectPublisher()
        {
            if (_channel != null)
            {
                try
                {
                    // The channel comes from the shared cache, so unregistering it also affects
                    // any receiver or publisher using the same application name.
                    NamedIpcChannel.Instance.UnregisterIpcChannel(_channel);
                }
                catch { /* already disconnected */ }
            }
        }

        public static object ActivateRemoteObject(string applicationName, string serviceName, Type remoteType)
        {
            var ipcClientChannel = NamedIpcChannel.Instance.GetIpcClientChannel();
            NamedIpcChannel.Instance.RegisterIpcChannel(ipcClientChannel);
            var remoteObject = Activator.GetObject(remoteType, $"ipc://{applicationName}/{serviceName}");
            NamedIpcChannel.Instance.UnregisterIpcChannel(ipcClientChannel);
            return remoteObject;
        }
    }
}
