// Stand-in for the Scripting Runtime's Drive and Drives objects, read from System.IO.DriveInfo and,
// on Linux, from /proc/mounts, /sys/block and /dev/disk for what DriveInfo does not tell.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Scripting
{
    public enum DriveTypeConst
    {
        UnknownType = 0,
        Removable = 1,
        Fixed = 2,
        Remote = 3,
        CDRom = 4,
        RamDisk = 5
    }

    public class DriveCollection : IEnumerable
    {
        private readonly List<Drive> drives;

        internal DriveCollection()
        {
            drives = DriveInfo.GetDrives().Select(d => new Drive(d)).ToList();
        }

        public IEnumerator GetEnumerator()
        {
            return drives.GetEnumerator();
        }
    }

    /// <summary>
    /// Offers none of the Scripting Runtime Drive's FreeSpace, FileSystem, IsReady, RootFolder or
    /// ShareName members; only the ones below are present.
    /// </summary>
    public class Drive
    {
        private readonly DriveInfo info;

        internal Drive(DriveInfo info)
        {
            this.info = info;
        }

        internal static Drive Find(string spec)
        {
            if (string.IsNullOrEmpty(spec))
                throw new ArgumentException("No drive given.", "DriveSpec");
            DriveInfo[] all = DriveInfo.GetDrives();
            if (IsWindows)
            {
                // A share specification such as \\server\share keeps that whole root, which
                // matches no DriveInfo name because Windows lists lettered drives only, so it ends
                // with IOException, whereas the Scripting Runtime's GetDrive accepts network
                // shares.
                string root = spec.Length == 1 ? spec + ":\\" : System.IO.Path.GetPathRoot(spec);
                foreach (DriveInfo d in all)
                    if (string.Equals(d.Name, root, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(d.Name.TrimEnd('\\'), root.TrimEnd('\\'), StringComparison.OrdinalIgnoreCase))
                        return new Drive(d);
                throw new IOException("Drive not found: " + spec);
            }
            // As MONO_IOMAP does for file access: backslashes are separators, a drive letter is dropped.
            string unix = spec.Replace('\\', '/');
            // Off Windows the drive letter is discarded. "E:" becomes "/", and "E:\DCIM" becomes
            // "/DCIM", which resolves to the root volume unless something is mounted there. The
            // Scripting Runtime would find drive E itself.
            if (unix.Length >= 2 && unix[1] == ':' && char.IsLetter(unix[0]))
                unix = unix.Length == 2 ? "/" : unix.Substring(2);
            string full = System.IO.Path.GetFullPath(unix);
            DriveInfo best = null;
            foreach (DriveInfo d in all)
            {
                string mount = d.Name.TrimEnd('/');
                bool under = mount.Length == 0 || full == mount || full.StartsWith(mount + "/", StringComparison.Ordinal);
                if (under && (best == null || d.Name.TrimEnd('/').Length > best.Name.TrimEnd('/').Length))
                    best = d;
            }
            if (best == null)
                throw new IOException("Drive not found: " + spec);
            return new Drive(best);
        }

        private static bool IsWindows
        {
            get { return System.IO.Path.DirectorySeparatorChar == '\\'; }
        }

        /// <summary>"C:" on Windows; the mount point (such as /media/user/CARD) elsewhere.</summary>
        public string Path
        {
            get
            {
                if (IsWindows)
                    return info.Name.TrimEnd('\\');
                return info.Name.Length > 1 ? info.Name.TrimEnd('/') : info.Name;
            }
        }

        /// <summary>The drive letter, or "" where volumes have none.</summary>
        public string DriveLetter
        {
            get
            {
                string p = info.Name;
                return p.Length >= 2 && p[1] == ':' ? p.Substring(0, 1).ToUpperInvariant() : "";
            }
        }

        public DriveTypeConst DriveType
        {
            get
            {
                switch (info.DriveType)
                {
                    case System.IO.DriveType.Removable: return DriveTypeConst.Removable;
                    case System.IO.DriveType.CDRom: return DriveTypeConst.CDRom;
                    case System.IO.DriveType.Network: return DriveTypeConst.Remote;
                    case System.IO.DriveType.Ram: return DriveTypeConst.RamDisk;
                    case System.IO.DriveType.Fixed:
                        if (!IsWindows && MountInfo.IsRemovable(info.Name))
                            return DriveTypeConst.Removable;
                        return DriveTypeConst.Fixed;
                    default: return DriveTypeConst.UnknownType;
                }
            }
        }

        public object AvailableSpace
        {
            get { return (double)info.AvailableFreeSpace; }
        }

        public object TotalSize
        {
            get { return (double)info.TotalSize; }
        }

        /// <summary>
        /// Read-only here, whereas in the Scripting Runtime VolumeName can also be set to relabel
        /// the drive.
        /// </summary>
        public string VolumeName
        {
            get
            {
                if (IsWindows)
                    return info.VolumeLabel;
                return MountInfo.Label(info.Name);
            }
        }

        /// <summary>
        /// The volume serial number: on Windows DriveInfo has none, so it is taken from the volume's
        /// name; on Linux a FAT volume's UUID is its serial (XXXX-XXXX), other UUIDs are folded to 32 bits.
        /// </summary>
        public int SerialNumber
        {
            get
            {
                string uuid = IsWindows ? null : MountInfo.Uuid(info.Name);
                if (string.IsNullOrEmpty(uuid))
                    uuid = info.Name + "|" + VolumeName;
                string hex = uuid.Replace("-", "");
                uint fat;
                if (hex.Length == 8 && uint.TryParse(hex, System.Globalization.NumberStyles.HexNumber, null, out fat))
                    return unchecked((int)fat);
                uint h = 2166136261;
                foreach (char c in uuid)
                    h = unchecked((h ^ c) * 16777619);
                return unchecked((int)h);
            }
        }
    }

    /// <summary>What Linux tells about a mount point beyond DriveInfo.</summary>
    internal static class MountInfo
    {
        /// <summary>The device mounted at mountPoint (from /proc/mounts), or null.</summary>
        internal static string Device(string mountPoint)
        {
            string mp = mountPoint.Length > 1 ? mountPoint.TrimEnd('/') : mountPoint;
            try
            {
                foreach (string line in File.ReadAllLines("/proc/mounts"))
                {
                    string[] f = line.Split(' ');
                    if (f.Length > 2 && Unescape(f[1]) == mp && f[0].StartsWith("/dev/", StringComparison.Ordinal))
                        return f[0];
                }
            }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
            return null;
        }

        private static string Unescape(string s)
        {
            return s.Replace("\\040", " ").Replace("\\011", "\t").Replace("\\134", "\\");
        }

        /// <summary>True when the volume's disk says it is removable, or it is mounted where desktops mount cards.</summary>
        internal static bool IsRemovable(string mountPoint)
        {
            if (mountPoint.StartsWith("/media/", StringComparison.Ordinal) || mountPoint.StartsWith("/run/media/", StringComparison.Ordinal))
                return true;
            string dev = Device(mountPoint);
            if (dev == null)
                return false;
            try
            {
                string name = System.IO.Path.GetFileName(ResolveLink(dev));
                string sys = "/sys/class/block/" + name;
                if (!Directory.Exists(sys))
                    return false;
                string removable = System.IO.Path.Combine(sys, "removable");
                if (!File.Exists(removable))
                    removable = System.IO.Path.Combine(sys, "..", "removable");
                return File.Exists(removable) && File.ReadAllText(removable).Trim() == "1";
            }
            catch (IOException) { return false; }
            catch (UnauthorizedAccessException) { return false; }
        }

        internal static string Label(string mountPoint)
        {
            string byLabel = FindLink("/dev/disk/by-label", mountPoint);
            if (byLabel != null)
                return byLabel.Replace("\\x20", " ");
            string mp = mountPoint.TrimEnd('/');
            return mp.Length == 0 ? "" : System.IO.Path.GetFileName(mp);
        }

        internal static string Uuid(string mountPoint)
        {
            return FindLink("/dev/disk/by-uuid", mountPoint);
        }

        /// <summary>The name of the link in folder that points at the device mounted at mountPoint.</summary>
        private static string FindLink(string folder, string mountPoint)
        {
            string dev = Device(mountPoint);
            if (dev == null || !Directory.Exists(folder))
                return null;
            string target = ResolveLink(dev);
            foreach (string link in Directory.GetFiles(folder))
                if (ResolveLink(link) == target)
                    return System.IO.Path.GetFileName(link);
            return null;
        }

        /// <summary>The file a symbolic link points at (links of /dev/disk and /sys are relative).</summary>
        private static string ResolveLink(string path)
        {
            try
            {
                var buf = new byte[4096];
                long n = readlink(path, buf, buf.Length);
                if (n > 0)
                {
                    string target = System.Text.Encoding.UTF8.GetString(buf, 0, (int)n);
                    return System.IO.Path.GetFullPath(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), target));
                }
            }
            catch (DllNotFoundException) { }
            catch (EntryPointNotFoundException) { }
            return path;
        }

        [System.Runtime.InteropServices.DllImport("libc", SetLastError = true)]
        private static extern long readlink(string path, byte[] buf, long bufsiz);
    }
}
