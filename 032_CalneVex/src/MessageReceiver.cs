/*
 * Receives string messages from other processes on this machine. StartListening attaches the
 * handler to MessageService's static event, registers the shared IPC server channel named after
 * the application, and exposes MessageService at the URI Service, so each remote Operation call
 * reaches the handler. A restart or finalization detaches the previous handler and unregisters the
 * channel.
 */
using CalneVex.Service;
using System;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels.Ipc;

namespace CalneVex
{
    public class MessageReceiver : IMessageReceiver
    {
        private MessageService.MessageReceivedDelegate _messageReceivedHandler;
        private IpcServerChannel _channel;
        private readonly string _applicationName;

        public MessageReceiver(string applicationName)
        {
            _applicationName = applicationName;
            try
            {
                // Any exception from these process-wide remoting settings is swallowed, so
                // construction does not fail on them.
                RemotingConfiguration.CustomErrorsMode = CustomErrorsModes.Off;
                RemotingConfiguration.ApplicationName = applicationName;
            }
            catch (Exception)
            {
            }
        }

        public void StartListening(MessageService.MessageReceivedDelegate messageReceivedHandler)
        {
            // Clearing first means that calling StartListening again leaves only the new handler
            // from this receiver attached.
            StopListening();
            _messageReceivedHandler = messageReceivedHandler;
            MessageService.MessageReceived += messageReceivedHandler;
            _channel = NamedIpcChannel.Instance.GetIpcServerChannel(_applicationName);
            NamedIpcChannel.Instance.RegisterIpcChannel(_channel);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(MessageService), "Service", WellKnownObjectMode.SingleCall);
        }

        private void StopListening()
        {
            if (_channel != null)
            {
                try
                {
                    NamedIpcChannel.Instance.UnregisterIpcChannel(_channel);
                }
                catch { /* already disconnected */ }
            }
            try
            {
                MessageService.MessageReceived -= _messageReceivedHandler;
            }
            catch { /* not matched but already detached */ }
            _messageReceivedHandler = null;
        }

        ~MessageReceiver()
        {
            StopListening();
        }
    }
}
