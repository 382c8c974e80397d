// Stand-in for the Scripting Runtime's FileSystemObject (scrrun.dll): the drive list the program
// reads to find memory cards and offline media, over System.IO.DriveInfo.
using System.Runtime.InteropServices;

namespace Scripting
{
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        /// <summary>Every ready drive of this machine (on Linux: every mounted volume).</summary>
        public DriveCollection Drives
        {
            get { return new DriveCollection(); }
        }

        /// <summary>
        /// The drive holding DriveSpec: a drive letter ("E", "E:", "E:\"), or any path on a
        /// mounted volume (the volume whose mount point is its longest prefix).
        /// </summary>
        public Drive GetDrive(string DriveSpec)
        {
            return Drive.Find(DriveSpec);
        }
    }

    /// <summary>The coclass name the program also creates (New FileSystemObjectClass).</summary>
    public class FileSystemObjectClass : FileSystemObject
    {
    }
}
