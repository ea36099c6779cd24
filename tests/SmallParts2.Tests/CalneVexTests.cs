using System;
using CalneVex;
using Xunit;

namespace SmallParts2.Tests
{
    public class CalneVexTests
    {
        private static string _received;

        // Runs in a second application domain, which has its own remoting channels, as a second
        // program would.
        private static void Send()
        {
            MessageSender.SendMessage("SmallParts2Tests", "activate");
        }

        // A send to a program that is not running fails; the sender's next send must still work.
        private static void SendToProgramNotRunning()
        {
            try
            {
                MessageSender.SendMessage("SmallParts2TestsNotRunning", "activate");
            }
            catch (Exception)
            {
            }
        }

        [Fact]
        public void SentMessageReachesTheReceiversHandler()
        {
            var receiver = new MessageReceiver("SmallParts2Tests");
            receiver.StartListening(message => _received = message);

            var sender = AppDomain.CreateDomain("sender", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                sender.DoCallBack(SendToProgramNotRunning);
                sender.DoCallBack(Send);
            }
            finally
            {
                AppDomain.Unload(sender);
            }

            Assert.Equal("activate", _received);
            // The receiver stops listening when it is collected.
            GC.KeepAlive(receiver);
        }
    }
}
