/*
 * Sends one string message to another process's MessageReceiver over IPC, using a fresh client
 * channel for each call.
 */
using CalneVex.Service;
using System;
using System.Runtime.Remoting;

namespace CalneVex
{
    public static class MessageSender
    {
        public static void SendMessage(string applicationName, string message)
        {
            var ipcClientChannel = NamedIpcChannel.Instance.GetIpcClientChannel();

            NamedIpcChannel.Instance.RegisterIpcChannel(ipcClientChannel);

            try
            {
                var service = (IService)Activator.GetObject(typeof(IService), $"ipc://{applicationName}/Service");
                service.Operation(message);
            }
            finally
            {
                // Runs even when the remote call throws, so the client channel is not left
                // registered.
                NamedIpcChannel.Instance.UnregisterIpcChannel(ipcClientChannel);
            }
        }

        [Obsolete("The port value doesn't get used in the method body, therefore I created a method without this")]
        public static void SendMessage(string applicationName, int port, string message)
        {
            SendMessage(applicationName, message);
        }
    }
}
