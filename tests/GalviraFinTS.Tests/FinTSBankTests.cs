using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using FinTSBank;
using Galvira.FinTS;
using Galvira.FinTS.Admin;
using Galvira.FinTS.Online;
using Galvira.Swift;
using Xunit;

namespace GalviraFinTS.Tests
{
    /// <summary>
    /// The rules of online banking that the money manager's statement download (tested through 007 in
    /// MoneyManagerApp.Tests) rests on and doesn't show itself: a bank contact kept in its folder.
    /// Against the stand-in bank (stubs/FinTSBank) on a free port of 127.0.0.1,
    /// with the bank's data in bank.xml: user "testuser", PIN "12345", account 1234567890.
    /// </summary>
    public class FinTSBankTests : IDisposable
    {
        private readonly BankServer m_aBank;
        private readonly FinContact m_aContact;

        public FinTSBankTests()
        {
            TcpListener aPort = new TcpListener(IPAddress.Loopback, 0);
            aPort.Start();
            int nPort = ((IPEndPoint)aPort.LocalEndpoint).Port;
            aPort.Stop();
            m_aBank = new BankServer(BankData.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bank.xml")), nPort);
            FinOnlineBanking.BankInfoURL = m_aBank.Url;
            m_aContact = new FinContact(m_aBank.Url, 300, null, "12345678", "testuser") { ContactName = "Stand-in Bank" };
        }

        public void Dispose()
        {
            m_aBank.Dispose();
        }

        private bool _Synchronize(string sPin)
        {
            using (FinService aService = new FinService(m_aContact, null, null, null))
                return aService.Synchronize(sPin);
        }

        [Fact]
        public void ContactSavedAsXmlLoadsBack()
        {
            Assert.True(_Synchronize("12345"));
            string sFolder = Path.Combine(Path.GetTempPath(), "GalviraFinTS.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(sFolder);
            new FinContactFolder(sFolder, ".xml").Add(m_aContact);

            FinContact aLoaded = new FinContactFolder(sFolder, ".xml").FindContact("Stand-in Bank");
            Assert.Equal("12345678", aLoaded.BankCode);
            Assert.Equal(m_aContact.CustSysID, aLoaded.CustSysID);
            Assert.Equal(m_aBank.Url, aLoaded.CommAddress);
            Assert.NotNull(aLoaded.UPD.FindAccount("1234567890"));
            Directory.Delete(sFolder, true);
        }

        [Fact]
        public void PinTanAddressMustBeHttpsBeyondThisMachine()
        {
            Assert.Equal(FinCommService.Null, FinAdmin.DetectCommService("http://bank.example/fints"));
            Assert.Equal(FinCommService.Https, FinAdmin.DetectCommService("https://bank.example/fints"));
            Assert.Equal(FinCommService.Https, FinAdmin.DetectCommService(m_aBank.Url));
        }

        [Fact]
        public void TanInfoWithEmptyFieldLoadsBack()
        {
            FinTanInfo aInfo = new FinTanInfo { OrderRef = "4711", TanListNumber = "", BEN = "42" };
            FinTanInfo aLoaded = new FinTanInfo();
            aLoaded.LoadXml(aInfo.SaveXml());
            Assert.Equal("", aLoaded.TanListNumber);
            Assert.Equal("42", aLoaded.BEN);
        }

        [Fact]
        public void DtausTakesAmountAboveIntCents()
        {
            FinAcct aOwn = new FinAcct("1234567890", "280", "12345678") { HolderName = "Test" };
            FinAcct aPayee = new FinAcct("9876543210", "280", "12345678");
            FinRemitt aRemitt = new FinRemitt(aOwn, aPayee, "Payee", new SwiftAmt(25000000.00m, "EUR"), "51");
            string sDta = FinDtaBuilder.GenerateDTAUS(aRemitt, FinDtaBase.DtausType.CustomerCredit).ToString();
            Assert.Contains("02500000000", sDta);
        }
    }
}
