// Stand-in for the SkySoftware shell controls' view of the shell namespace: the desktop, the
// computer with its drives (on Linux: its mounted volumes) and folders, read through System.IO.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace SkySoftware
{
    /// <summary>The virtual folders of the shell namespace this stand-in shows.</summary>
    internal enum ShellKind
    {
        Folder,
        Desktop,
        Computer
    }

    /// <summary>One place in the shell namespace: a virtual folder or a file-system folder.</summary>
    internal sealed class ShellItem : IEquatable<ShellItem>
    {
        public const string ComputerName = "My Computer";
        public const string DesktopName = "Desktop";

        public readonly ShellKind Kind;
        public readonly string Path;
        public readonly string DisplayName;

        private ShellItem(ShellKind kind, string path, string displayName)
        {
            Kind = kind;
            Path = path;
            DisplayName = displayName;
        }

        public static readonly ShellItem Desktop = new ShellItem(ShellKind.Desktop, "", DesktopName);
        public static readonly ShellItem Computer = new ShellItem(ShellKind.Computer, "", ComputerName);

        public static ShellItem ForFolder(string path)
        {
            string full = Normalize(path);
            return new ShellItem(ShellKind.Folder, full, FolderName(full));
        }

        private static ShellItem ForDrive(DriveInfo drive)
        {
            return new ShellItem(ShellKind.Folder, drive.Name, DriveName(drive));
        }

        private static bool IsWindows
        {
            get { return System.IO.Path.DirectorySeparatorChar == '\\'; }
        }

        /// <summary>A full path without a trailing separator (except for a root).</summary>
        public static string Normalize(string path)
        {
            if (string.IsNullOrEmpty(path))
                return "";
            if (!IsWindows)
            {
                // As MONO_IOMAP does for file access: backslashes are separators, a drive letter is dropped.
                path = path.Replace('\\', '/');
                if (path.Length >= 2 && path[1] == ':' && char.IsLetter(path[0]))
                    path = path.Length == 2 ? "/" : path.Substring(2);
            }
            string full = System.IO.Path.GetFullPath(path);
            string root = System.IO.Path.GetPathRoot(full);
            if (full.Length > root.Length)
                full = full.TrimEnd(System.IO.Path.DirectorySeparatorChar);
            return full;
        }

        private static string FolderName(string full)
        {
            string name = System.IO.Path.GetFileName(full);
            return name == "" ? full : name;
        }

        private static string DriveName(DriveInfo drive)
        {
            if (IsWindows)
            {
                string label = "";
                try { label = drive.IsReady ? drive.VolumeLabel : ""; } catch (IOException) { }
                if (label == "")
                    label = drive.DriveType == DriveType.Removable ? "Removable Disk" : drive.DriveType == DriveType.CDRom ? "CD Drive" : "Local Disk";
                return label + " (" + drive.Name.TrimEnd('\\') + ")";
            }
            if (drive.Name == "/")
                return "File System (/)";
            return System.IO.Path.GetFileName(drive.Name.TrimEnd('/')) + " (" + drive.Name.TrimEnd('/') + ")";
        }

        /// <summary>What the item holds, in the order a shell shows it.</summary>
        public IEnumerable<ShellItem> Children()
        {
            switch (Kind)
            {
                // On Windows the desktop here holds only the computer and the subfolders of the
                // desktop directory; the Windows shell's desktop also lists items such as Network
                // and the Recycle Bin, which this stub leaves out.
                case ShellKind.Desktop:
                    yield return Computer;
                    string home = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                    if (!IsWindows && Directory.Exists(home))
                        yield return ForFolder(home);
                    string desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
                    if (desktop != "" && Directory.Exists(desktop))
                        foreach (ShellItem sub in ForFolder(desktop).Children())
                            yield return sub;
                    break;
                case ShellKind.Computer:
                    foreach (DriveInfo d in Drives())
                        yield return ForDrive(d);
                    break;
                default:
                    foreach (string dir in SubFolders(Path))
                        yield return ForFolder(dir);
                    break;
            }
        }

        /// <summary>True when the item may hold folders (checked on disk only when asked to).</summary>
        public bool MayHaveChildren(bool query)
        {
            if (Kind != ShellKind.Folder || !query)
                return true;
            return SubFolders(Path).Any();
        }

        private static IEnumerable<DriveInfo> Drives()
        {
            foreach (DriveInfo d in DriveInfo.GetDrives())
            {
                bool ready;
                try { ready = d.IsReady; } catch (IOException) { ready = false; }
                if (ready || d.DriveType == DriveType.Removable || d.DriveType == DriveType.CDRom)
                    yield return d;
            }
        }

        /// <summary>The visible subfolders of path, by name; an unreadable folder has none.</summary>
        public static IEnumerable<string> SubFolders(string path)
        {
            string[] dirs;
            try
            {
                dirs = Directory.GetDirectories(path);
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException)
            {
                return new string[0];
            }
            return dirs.Where(d => !IsHidden(d)).OrderBy(d => System.IO.Path.GetFileName(d), StringComparer.CurrentCultureIgnoreCase);
        }

        public static bool IsHidden(string path)
        {
            if (System.IO.Path.GetFileName(path).StartsWith(".", StringComparison.Ordinal))
                return true;
            try
            {
                return IsWindows && (File.GetAttributes(path) & (FileAttributes.Hidden | FileAttributes.System)) != 0;
            }
            catch (IOException) { return false; }
        }

        /// <summary>True when path is this item's folder or lies inside it.</summary>
        public bool Contains(string path)
        {
            if (Kind != ShellKind.Folder || path == "")
                return false;
            StringComparison cmp = IsWindows ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal;
            if (string.Equals(path, Path, cmp))
                return true;
            string prefix = Path.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) ? Path : Path + System.IO.Path.DirectorySeparatorChar;
            return path.StartsWith(prefix, cmp);
        }

        public bool Equals(ShellItem other)
        {
            return other != null && other.Kind == Kind && string.Equals(other.Path, Path, IsWindows ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal);
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as ShellItem);
        }

        public override int GetHashCode()
        {
            return Kind.GetHashCode() ^ (IsWindows ? Path.ToUpperInvariant() : Path).GetHashCode();
        }
    }
}
