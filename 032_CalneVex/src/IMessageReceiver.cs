/*
 * Contract for starting to listen for incoming messages with a handler.
 */
using CalneVex.Service;

namespace CalneVex
{
    public interface IMessageReceiver
    {
        void StartListening(MessageService.MessageReceivedDelegate messageReceivedHandler);
    }
}
