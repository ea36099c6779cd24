using System;
using System.IO;
using AntiBrowserSpy_NetworkConfig;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Commons.Tests
{
    /// <summary>
    /// 010 runs through its Main on made hosts files, never on the machine's own.
    /// </summary>
    public class NetworkConfigTests : IDisposable
    {
        private readonly string hosts = Path.Combine(Path.GetTempPath(), "hosts-" + Guid.NewGuid().ToString("N"));

        private static void Run(params string[] args)
        {
            typeof(HostsFileHelper).Assembly.EntryPoint.Invoke(null, new object[] { args });
        }

        public void Dispose()
        {
            File.Delete(hosts);
        }

        [Fact]
        public void DisableAddsTheEntriesOnceAndEnableRemovesThem()
        {
            File.WriteAllText(hosts, "127.0.0.1 localhost");
            Run("-disable", hosts);
            Run("-disable", hosts);
            Assert.Equal("127.0.0.1 localhost\r\n127.0.0.1 www.google-analytics.com\r\n127.0.0.1 google-analytics.com", File.ReadAllText(hosts));

            File.SetAttributes(hosts, FileAttributes.ReadOnly);
            Run("-enable", hosts);
            Assert.Equal("127.0.0.1 localhost", File.ReadAllText(hosts));
            Assert.Equal(FileAttributes.ReadOnly, File.GetAttributes(hosts) & FileAttributes.ReadOnly);
            File.SetAttributes(hosts, FileAttributes.Normal);

            File.WriteAllText(hosts, "# 127.0.0.1 google-analytics.com");
            Run("-disable", hosts);
            Assert.Equal("# 127.0.0.1 google-analytics.com\r\n127.0.0.1 www.google-analytics.com\r\n127.0.0.1 google-analytics.com", File.ReadAllText(hosts));
            Run("-enable", hosts);
            Assert.Equal("# 127.0.0.1 google-analytics.com", File.ReadAllText(hosts));
        }

        [Fact]
        public void RestoreCopiesTheBackupOverTheHostsFile()
        {
            File.WriteAllText(hosts, "changed");
            Directory.CreateDirectory(HostsFileHelper.HostsFileBackupDestinationFolder);
            File.WriteAllText(HostsFileHelper.HostsFileBackupFilePath, "127.0.0.1 localhost");
            try
            {
                Run("-restore", hosts);
                Assert.Equal("127.0.0.1 localhost", File.ReadAllText(hosts));
            }
            finally
            {
                File.Delete(HostsFileHelper.HostsFileBackupFilePath);
            }
        }
    }
}
