using System;
using System.IO;
using System.Linq;
using BrowserBackupPlugin.BrowserFunktions;
using ICSharpCode.SharpZipLib.Zip;
using Xunit;

namespace BrowserTools2.Tests
{
    /// <summary>
    /// 016's backup of a Firefox profile made in a made home folder.
    /// </summary>
    [Collection("Browser tool home")]
    public class FirefoxBackupTests
    {
        private static readonly string Home = Path.Combine(Path.GetTempPath(), "firefoxbackup-" + Guid.NewGuid().ToString("N"));

        static FirefoxBackupTests()
        {
            Environment.SetEnvironmentVariable("HOME", Home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"));
        }

        // Firefox keeps bookmarks and history in one file, places.sqlite: the backup packs it once and leaves it in
        // the profile as it was.
        [Fact]
        public void BackupPacksPlacesOnceAndKeepsIt()
        {
            string profile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla", "Firefox", "Profiles", "q1w2e3.default");
            Directory.CreateDirectory(profile);
            string places = Path.Combine(profile, "places.sqlite");
            File.WriteAllText(places, "bookmarks and history");
            string zip = Path.Combine(Home, "FireFox3.zip");

            new FireFox3().SaveBackup(zip, null);

            Assert.Equal("bookmarks and history", File.ReadAllText(places));
            using (var file = new ZipFile(zip))
                Assert.Single(file.Cast<ZipEntry>(), entry => entry.Name == "places.sqlite");
        }

        // An add-on file that is read-only, or that another program has open for reading, is packed with its data.
        [Fact]
        public void BackupPacksReadOnlyAddOnFileOpenInAReader()
        {
            string addon = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla", "Firefox", "Profiles", "q1w2e3.default", "extensions", "addon");
            Directory.CreateDirectory(addon);
            string install = Path.Combine(addon, "install.rdf");
            File.WriteAllText(install, "add-on data");
            File.SetAttributes(install, FileAttributes.ReadOnly);
            string zip = Path.Combine(Home, "AddOns.zip");

            using (new FileStream(install, FileMode.Open, FileAccess.Read, FileShare.Read))
                new FireFox3().SaveBackup(zip, null);

            using (var file = new ZipFile(zip))
            using (var reader = new StreamReader(file.GetInputStream(file.GetEntry("extensions/addon/install.rdf"))))
                Assert.Equal("add-on data", reader.ReadToEnd());
        }

        // A backup that is read-only, or that another program has open for reading, is unpacked for the restore.
        [Fact]
        public void RestoreUnpacksReadOnlyBackupOpenInAReader()
        {
            string profile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla", "Firefox", "Profiles", "q1w2e3.default");
            Directory.CreateDirectory(profile);
            File.WriteAllText(Path.Combine(profile, "places.sqlite"), "bookmarks and history");
            string zip = Path.Combine(Home, "ReadOnly.zip");
            new FireFox3().SaveBackup(zip, null);
            File.SetAttributes(zip, FileAttributes.ReadOnly);
            basic.password = null;

            string folder;
            using (new FileStream(zip, FileMode.Open, FileAccess.Read, FileShare.Read))
                folder = basic.dezipp(zip);

            Assert.Equal("bookmarks and history", File.ReadAllText(Path.Combine(folder, "places.sqlite")));
        }

        // A backup whose data is damaged is refused, not unpacked with a damaged file as if the restore went well.
        [Fact]
        public void RestoreRefusesDamagedBackup()
        {
            string profile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla", "Firefox", "Profiles", "q1w2e3.default");
            Directory.CreateDirectory(profile);
            File.WriteAllText(Path.Combine(profile, "places.sqlite"), string.Join(" ", Enumerable.Range(0, 30000)));
            string zip = Path.Combine(Home, "Damaged.zip");
            new FireFox3().SaveBackup(zip, null);
            byte[] data = File.ReadAllBytes(zip);
            for (int i = data.Length / 2; i < data.Length / 2 + 8; i++)
                data[i] ^= 0x5A;
            File.WriteAllBytes(zip, data);
            basic.password = null;

            Assert.ThrowsAny<Exception>(() => basic.dezipp(zip));
        }
    }
}
