using AbCommons.Enums;
using RalreVex.Info;
using Xunit;

namespace SmallParts2.Tests
{
    public class LicenseInfoTests
    {
        [Fact]
        public void UnregisteredMachineIsReportedUnlicensed()
        {
            Assert.Equal(LicenseTypeEnum.UNREGISTERED, LicenseInfo.checkInitAuto);
        }
    }
}
