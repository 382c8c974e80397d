// Stand-in for the DPSYNC ActiveX control (folder replicate and sync): a managed control that
// implements DPSYNCLib._DDPSync and raises _DDPSyncEvents.Notify for each folder and file.
using System;
using System.IO;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using AxHosting;
using DPSYNCLib;

namespace DPSyncOcx
{
    /// <summary>
    /// Walks the source tree and mirrors it under the target. Replicate creates the missing
    /// folders only; Synchronize also copies (flags 0) or moves (flags 1) every file. Each step is
    /// announced through Notify before it is done, and a handler may call ChangeDestination to
    /// send the file elsewhere or, with "", to skip it. A file whose name is already taken at the
    /// target is announced as a conflict and is left where it is unless a handler names a free
    /// destination, after which FILE_RESOLVED follows.
    /// </summary>
    public class DPSyncControl : Control, _DDPSync, IConnectionPointContainer
    {
        private const short DIR_ENTER = 0;
        private const short DIR_EXIT = 1;
        private const short DIR_CREATE = 2;
        private const short FILE_MOVE = 3;
        private const short FILE_COPY = 4;
        private const short FILE_CONFLICT = 5;
        private const short FILE_RESOLVED = 6;

        private readonly ConnectionPoints connectionPoints = new ConnectionPoints(typeof(_DDPSyncEvents));
        private string sourcePath = "";
        private string targetPath = "";
        private string logPath = "";
        private string newDestination;
        private bool failed;

        public void SetSourcePath(string pPathname)
        {
            sourcePath = pPathname ?? "";
        }

        public void SetTargetPath(string pPathname)
        {
            targetPath = pPathname ?? "";
        }

        public bool Replicate()
        {
            return Run(false, false);
        }

        public bool Synchronize(short flags)
        {
            return Run(true, (flags & 1) != 0);
        }

        /// <summary>
        /// Called from a Notify handler: the file announced is sent to newDestPath instead, or
        /// skipped when it is empty.
        /// </summary>
        public void ChangeDestination(string newDestPath)
        {
            newDestination = newDestPath ?? "";
        }

        public bool MaintainCache(string rootDirectory, string extension, int maxSize, short month, short day, short year)
        {
            throw new NotSupportedException("MaintainCache is not used by the program.");
        }

        public int CheckCache(string rootDirectory, string extension)
        {
            throw new NotSupportedException("CheckCache is not used by the program.");
        }

        /// <summary>
        /// Each later folder or file action is appended to this file as one line.
        /// </summary>
        public bool SetLogPath(string pPath)
        {
            logPath = pPath ?? "";
            return logPath.Length == 0 || Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(logPath)));
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            connectionPoints.EnumConnectionPoints(out ppEnum);
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            connectionPoints.FindConnectionPoint(ref riid, out ppCP);
        }

        private bool Run(bool files, bool move)
        {
            if (!Directory.Exists(sourcePath) || targetPath.Length == 0)
            {
                return false;
            }
            failed = false;
            string source = Path.GetFullPath(sourcePath).TrimEnd(Path.DirectorySeparatorChar);
            string target = Path.GetFullPath(targetPath).TrimEnd(Path.DirectorySeparatorChar);
            WalkFolder(source, target, target, files, move);
            return !failed;
        }

        private void WalkFolder(string source, string target, string targetRoot, bool files, bool move)
        {
            Notify(DIR_ENTER, source, target);
            try
            {
                if (!Directory.Exists(target))
                {
                    Directory.CreateDirectory(target);
                    Log("created " + target);
                    Notify(DIR_CREATE, source, target);
                }
                if (files)
                {
                    string[] names = Directory.GetFiles(source);
                    Array.Sort(names, StringComparer.OrdinalIgnoreCase);
                    foreach (string file in names)
                    {
                        TransferFile(file, Path.Combine(target, Path.GetFileName(file)), move);
                    }
                }
                string[] folders = Directory.GetDirectories(source);
                Array.Sort(folders, StringComparer.OrdinalIgnoreCase);
                foreach (string folder in folders)
                {
                    // A target inside the source tree is not walked again.
                    if (string.Equals(folder, targetRoot, StringComparison.Ordinal))
                    {
                        continue;
                    }
                    WalkFolder(folder, Path.Combine(target, Path.GetFileName(folder)), targetRoot, files, move);
                }
            }
            catch (IOException ex)
            {
                Fail(source, ex);
            }
            catch (UnauthorizedAccessException ex)
            {
                Fail(source, ex);
            }
            Notify(DIR_EXIT, source, target);
        }

        private void TransferFile(string source, string target, bool move)
        {
            bool conflict = File.Exists(target);
            string destination = Ask(conflict ? FILE_CONFLICT : (move ? FILE_MOVE : FILE_COPY), source, target);
            // The handler may have moved or renamed the file itself, or asked to skip it.
            if (destination.Length == 0 || !File.Exists(source) || File.Exists(destination))
            {
                return;
            }
            try
            {
                string folder = Path.GetDirectoryName(destination);
                if (folder.Length > 0 && !Directory.Exists(folder))
                {
                    Directory.CreateDirectory(folder);
                }
                if (move)
                {
                    File.Move(source, destination);
                }
                else
                {
                    File.Copy(source, destination);
                }
                Log((move ? "moved " : "copied ") + source + " -> " + destination);
                if (conflict)
                {
                    Notify(FILE_RESOLVED, source, destination);
                }
            }
            catch (IOException ex)
            {
                Fail(source, ex);
            }
            catch (UnauthorizedAccessException ex)
            {
                Fail(source, ex);
            }
        }

        /// <summary>
        /// Raises Notify and returns the destination a handler chose with ChangeDestination, or
        /// the proposed one when no handler changed it.
        /// </summary>
        private string Ask(short type, string source, string target)
        {
            newDestination = null;
            Notify(type, source, target);
            string chosen = newDestination ?? target;
            newDestination = null;
            return chosen;
        }

        private void Notify(short type, string source, string target)
        {
            foreach (_DDPSyncEvents sink in connectionPoints.Sinks<_DDPSyncEvents>())
            {
                sink.Notify(type, source, target);
            }
        }

        private void Fail(string path, Exception ex)
        {
            failed = true;
            Log("failed " + path + ": " + ex.Message);
        }

        private void Log(string line)
        {
            if (logPath.Length == 0)
            {
                return;
            }
            try
            {
                File.AppendAllText(logPath, DateTime.Now.ToString("s") + " " + line + Environment.NewLine);
            }
            catch (IOException)
            {
            }
        }
    }
}
