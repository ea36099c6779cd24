using System.Net;
using System.Net.Sockets;

namespace AbSingleInstance
{
    public static class MessageSender
    {
        /// <summary>
        /// Asks the instance that holds the last ProcessLock's name to bring its window to the front.
        /// </summary>
        public static void sendActivateToFirstInstance()
        {
            try
            {
                using (TcpClient client = new TcpClient())
                {
                    client.Connect(IPAddress.Loopback, ProcessLock.lastPort);
                }
            }
            catch (SocketException)
            {
                // The first instance has gone.
            }
        }
    }
}
