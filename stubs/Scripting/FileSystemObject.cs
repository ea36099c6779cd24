// Stand-in for the Windows Scripting Runtime's FileSystemObject (scrrun.dll), which is COM and not to be had
// here: the drives, their type and volume name come from System.IO.DriveInfo.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Scripting
{
    public enum DriveTypeConst { UnknownType = 0, Removable = 1, Fixed = 2, Remote = 3, CDRom = 4, RamDisk = 5 }

    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public Drives Drives => new Drives(DriveInfo.GetDrives().Select(d => new Drive(d)).ToArray());

        /// <summary>The drive holding the given drive name or path (the longest matching root); null when none.</summary>
        public Drive GetDrive(string driveSpec) =>
            Drives.Items.Where(d => driveSpec.StartsWith(d.Path, StringComparison.OrdinalIgnoreCase))
                        .OrderByDescending(d => d.Path.Length).FirstOrDefault();
    }

    public class Drives : IEnumerable
    {
        internal readonly Drive[] Items;
        internal Drives(Drive[] items) { Items = items; }
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class Drive
    {
        readonly DriveInfo info;
        internal Drive(DriveInfo info) { this.info = info; }

        /// <summary>The root without its trailing separator ("D:", "/media/card"); "/" stays "/".</summary>
        public string Path => info.Name.Length > 1 ? info.Name.TrimEnd('\\', '/') : info.Name;

        public DriveTypeConst DriveType
        {
            get
            {
                switch (info.DriveType)
                {
                    case System.IO.DriveType.Removable: return DriveTypeConst.Removable;
                    case System.IO.DriveType.Fixed: return DriveTypeConst.Fixed;
                    case System.IO.DriveType.Network: return DriveTypeConst.Remote;
                    case System.IO.DriveType.CDRom: return DriveTypeConst.CDRom;
                    case System.IO.DriveType.Ram: return DriveTypeConst.RamDisk;
                    default: return DriveTypeConst.UnknownType;
                }
            }
        }

        public string VolumeName => info.IsReady ? info.VolumeLabel : "";

        /// <summary>DriveInfo gives no volume serial number: 0.</summary>
        public int SerialNumber => 0;
    }
}
