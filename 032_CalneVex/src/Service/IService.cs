/*
 * Contract shared by MessageService and the proxy in MessageSender for delivering one message.
 */
namespace CalneVex.Service
{
    internal interface IService
    {
        void Operation(string message);
    }
}
