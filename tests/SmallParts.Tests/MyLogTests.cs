using System;
using System.IO;
using Xunit;

namespace SmallParts.Tests
{
    public class MyLogTests
    {
        private static readonly string LogFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Obrotia", "MiveNor", "Logs", "Log.txt");

        [Fact]
        public void AppendsEntriesAndStartsOverOnceTheLogReachesTwoMegabytes()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LogFile)!);
            File.Delete(LogFile);

            MyLog.Logging.Log("first entry");
            MyLog.Logging.Log("second entry", "message", "stack");
            var text = File.ReadAllText(LogFile);
            Assert.Contains("first entry", text);
            Assert.Contains("second entry" + Environment.NewLine + "message", text);

            File.WriteAllText(LogFile, new string('x', 2097152));
            MyLog.Logging.Log("after the reset");
            Assert.Equal("after the reset" + Environment.NewLine, File.ReadAllText(LogFile));
        }
    }
}
