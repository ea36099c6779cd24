using System;
using System.IO;
using System.Text;
using Galvira.Crypto;
using Galvira.FinTS;
using Galvira.Swift;
using Xunit;

namespace GalviraFinTS.Tests
{
    public class GalviraLibsTests
    {
        [Fact]
        public void MergedMT940StatementsKeepSignsDatesAndSepaReferences()
        {
            string sMT940 =
                ":20:1\r\n:25:12345678/1\r\n:60F:C251230EUR100,00\r\n" +
                ":61:2601021231RC10,00NDDTNONREF//B1\r\n:86:105?00LASTSCHRIFT?20EREF+E-1 MREF+M-7?21CRED+DE98ZZZ?32Stadt\r\n" +
                ":62F:C251231EUR90,00\r\n-\r\n" +
                ":20:2\r\n:25:12345678/1\r\n:60F:C260102EUR90,00\r\n:61:260102C5,5NTRFNONREF\r\n:86:Freitext\r\n" +
                ":62F:C260102EUR95,50\r\n-\r\n";
            SwiftReader aReader = new SwiftReader(new MemoryStream(Encoding.ASCII.GetBytes(sMT940)), SwiftOptions.All);

            SwiftStatement aStmt = SwiftStatement.ReadMT940(new SwiftStatementReader(aReader, 0), true);

            Assert.Equal(100m, aStmt.OpeningBalance.Amount);
            Assert.Equal(95.50m, aStmt.ClosingBalance.Amount);
            SwiftStatementLine aDebit = aStmt.StatementLines[0];
            Assert.Equal(-10m, aDebit.DecValue);
            Assert.Equal(new DateTime(2025, 12, 31), aDebit.EntryDate.ToDateTime());
            Assert.Equal(new DateTime(2026, 1, 2), aDebit.ValueDate.ToDateTime());
            Assert.Equal("E-1", aDebit.EndToEndId);
            Assert.Equal("M-7", aDebit.MandateId);
            Assert.Equal("DE98ZZZ", aDebit.CreditorId);
            Assert.Equal("B1", aDebit.BankRef);
            Assert.Equal(new[] { "Freitext" }, aStmt.StatementLines[1].PaymtPurpose);
            Assert.Equal(5.5m, aStmt.StatementLines[1].DecValue);
        }

        [Fact]
        public void FinTSAmountsAlwaysCarryTheDecimalComma()
        {
            Assert.Equal("100,", SwiftAmt.Format(100m));
            Assert.Equal("12,5", SwiftAmt.Format(12.50m));
            Assert.Equal(12.5m, SwiftAmt.Parse("12,5"));
            Assert.Equal(100m, SwiftAmt.Parse("100,"));
        }

        [Fact]
        public void SignatureVerifiesOnlyForTheSignedHash()
        {
            FinSecureKey aKey = FinSecureKey.Generate(128);
            byte[] vbHash = new CrySHA256().HashFinal();
            FinSecureKey aPublic = new FinSecureKey(aKey.GetPublicModulus(), aKey.GetPublicExponent());

            foreach (FinOperationMode nMode in new[] { FinOperationMode.PKCS1, FinOperationMode.PSS, FinOperationMode.ISO9796_1 })
            {
                byte[] vbSig = aKey.SignHash(nMode, FinHash.Sha256, vbHash);
                Assert.True(aPublic.Verify(nMode, FinHash.Sha256, vbHash, vbSig));
                vbHash[0] ^= 1;
                Assert.False(aPublic.Verify(nMode, FinHash.Sha256, vbHash, vbSig));
            }
        }

        [Fact]
        public void KeyFileOpensOnlyWithItsPassword()
        {
            string sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".key");
            CryKeyFile aFile = new CryKeyFile();
            aFile.Create(CryKeyFileFormat.RDH10, "geheim");
            aFile.BankKeys.Add(new CryKeyFileKeyInfo { BankCode = "12345678", KeyNumber = 2, KeyRSA = CryRSA.Generate(1024) });
            aFile.Save(sFile);

            CryKeyFile aLoaded = new CryKeyFile();
            Assert.Equal(CryKeyFileResult.Success, aLoaded.Load(sFile));
            Assert.Equal(CryKeyFileResult.InternalError, aLoaded.Authenticate("falsch"));
            Assert.Equal(CryKeyFileResult.Success, aLoaded.Authenticate("geheim"));
            Assert.Equal(2, aLoaded.BankKeys[0].KeyNumber);
            Assert.Equal(aFile.BankKeys[0].KeyRSA.Modulus.Value, aLoaded.BankKeys[0].KeyRSA.Modulus.Value);
            File.Delete(sFile);
        }
    }
}
