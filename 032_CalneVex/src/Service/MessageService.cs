/*
 * Remote endpoint that forwards each incoming message to the static event; without subscribers the
 * message is dropped.
 */
using System;

namespace CalneVex.Service
{
    public class MessageService : MarshalByRefObject, IService
    {
        public delegate void MessageReceivedDelegate(string message);

        public static event MessageReceivedDelegate MessageReceived;

        public void Operation(string message)
        {
            MessageReceived?.Invoke(message);
        }
    }
}
