using System.Reflection;
using Xunit;

namespace RalreVex.Tests
{
    public class IsSystemDriveEncryptedTests
    {
        [Fact]
        public void WithoutCryptBoxDriversTheDriveIsNotReportedEncrypted()
        {
            MethodInfo main = Assembly.Load("IsSystemDriveEncrypted").GetType("IsSystemDriveEncrypted.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            Assert.Equal(1, main.Invoke(null, new object[] { new string[0] }));
        }
    }
}
