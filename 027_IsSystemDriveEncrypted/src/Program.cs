using System;
using Obrotia.CryptBox.Storage;
using Obrotia.CryptBox.Framework.Storage;
using RalreVex.Environment.Helper;
using System.Reflection;
using System.IO;
using log4net.Config;

namespace IsSystemDriveEncrypted
{
    class Program
    {
        static int Main(string[] args)
        {
            Logging();

            ISafeDriveHandler safeDriveHandler = null;

            try
            {
                safeDriveHandler = SafeDriveHandlerFactory.Instance.GetNewSecureDriveHandler();
                safeDriveHandler.Initialize();
            }
            catch (Exception exc)
            {
                // Failures are logged rather than rethrown. The handler may still be non-null
                // here, so the check below also runs after a failed Initialize.
                Logger.LogError("Failed to initialize safedriveHandler", exc.Message, exc.StackTrace);
            }

            bool installedBootLoader = false;
            // The status stays unknown where it is not read: a failed initialization, missing
            // CryptBox drivers or a query that throws yield exit code 1.
            SafeDriveHandler.TCEncryptionStatus? systemDriveStatus = null;

            if (safeDriveHandler != null && safeDriveHandler.AreDriversInstalled("CryptBox"))
            {
                try
                {
                    installedBootLoader = safeDriveHandler.IsInstalledBootLoader();
                    Logger.LogInfo("IsInstalledBootLoader: " + installedBootLoader);
                }
                catch (Exception exc)
                {
                    Logger.LogError("IsInstalledBootLoader()", exc.Message, exc.StackTrace);
                }

                try
                {
                    systemDriveStatus = safeDriveHandler.GetSysEncryptionStatus();
                    Logger.LogInfo("SystemDriveStatus: " + systemDriveStatus);
                }
                catch (Exception exc)
                {
                    Logger.LogError("GetSysEncryptionStatus()", exc.Message, exc.StackTrace);
                }
            }

            // Exit code 1 means the drive still needs attention: a boot loader is installed, or
            // the status is unknown or anything other than Encrypted. Otherwise the exit code is 0.
            return installedBootLoader || systemDriveStatus != SafeDriveHandler.TCEncryptionStatus.Encrypted ? 1 : 0;
        }

        private static void Logging()
        {
            // This reads the app config beside the executable, e.g.
            // IsSystemDriveEncrypted.exe.config, and falls back to console logging when it is
            // absent.
            FileInfo logConfigFile = new FileInfo(Assembly.GetExecutingAssembly().Location + ".config");
            if (logConfigFile.Exists)
            {
                XmlConfigurator.ConfigureAndWatch(logConfigFile);
            }
            else
            {
                BasicConfigurator.Configure();
            }
        }
    }
}
