// Stand-in for CryptBox's drive handler, which talks to the CryptBox encryption drivers of Windows.
// It finds a driver through its service entry in the registry, as Windows lists installed drivers; the
// driver's own queries (boot loader, system encryption) are not to be had here and throw.
using System;
using Microsoft.Win32;
using Obrotia.CryptBox.Framework.Storage;

namespace Obrotia.CryptBox.Framework.Storage
{
    public interface ISafeDriveHandler
    {
        void Initialize();
        bool AreDriversInstalled(string driverName);
        bool IsInstalledBootLoader();
        SafeDriveHandler.TCEncryptionStatus GetSysEncryptionStatus();
    }

    public class SafeDriveHandler : ISafeDriveHandler
    {
        public enum TCEncryptionStatus
        {
            Encrypted
        }

        public void Initialize()
        {
        }

        public bool AreDriversInstalled(string driverName)
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Services\" + driverName))
            {
                return key != null;
            }
        }

        public bool IsInstalledBootLoader()
        {
            throw new PlatformNotSupportedException("The CryptBox driver is not available.");
        }

        public TCEncryptionStatus GetSysEncryptionStatus()
        {
            throw new PlatformNotSupportedException("The CryptBox driver is not available.");
        }
    }
}

namespace Obrotia.CryptBox.Storage
{
    public class SafeDriveHandlerFactory
    {
        public static readonly SafeDriveHandlerFactory Instance = new SafeDriveHandlerFactory();

        public ISafeDriveHandler GetNewSecureDriveHandler()
        {
            return new SafeDriveHandler();
        }
    }
}
