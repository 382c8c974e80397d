// Stand-in for SkySoftware's FileView: a shell file list of one folder on a ListView over
// System.IO, following the folder on disk while AutoUpdate is on.
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace SkySoftware.FileViewControl
{
    public enum ViewStyles
    {
        vsList = 3
    }

    public class FileView : UserControl
    {
        private readonly ListView list;
        private readonly FileSystemWatcher watcher;
        private string folder = "";
        private bool showFolders = true;

        public FileView()
        {
            list = new ListView { Dock = DockStyle.Fill, View = View.List, MultiSelect = false, HideSelection = false };
            list.DoubleClick += List_DoubleClick;
            list.AfterLabelEdit += List_AfterLabelEdit;
            list.ItemDrag += (s, e) =>
            {
                string[] paths = list.SelectedItems.Cast<ListViewItem>().Select(i => (string)i.Tag).ToArray();
                if (paths.Length > 0)
                    list.DoDragDrop(new DataObject(DataFormats.FileDrop, paths), DragDropEffects.Copy);
            };
            list.DragOver += (s, e) => e.Effect = folder != "" && e.Data.GetDataPresent(DataFormats.FileDrop) ? DragDropEffects.Copy : DragDropEffects.None;
            list.DragDrop += List_DragDrop;
            Controls.Add(list);
            watcher = new FileSystemWatcher { IncludeSubdirectories = false };
            watcher.Created += (s, e) => FolderChanged();
            watcher.Deleted += (s, e) => FolderChanged();
            watcher.Renamed += (s, e) => FolderChanged();
        }

        public FileView(IContainer container) : this()
        {
            if (container != null)
                container.Add(this);
        }

        /// <summary>The folder listed.</summary>
        public string CurrentFolder
        {
            get { return folder; }
            set
            {
                folder = SkySoftware.ShellItem.Normalize(value);
                WatchFolder();
                RefreshView();
            }
        }

        public ViewStyles ViewStyle
        {
            get { return ViewStyles.vsList; }
            set { list.View = View.List; }
        }

        public bool ShowFolders
        {
            get { return showFolders; }
            set { showFolders = value; RefreshView(); }
        }

        public bool AllowDragDrop
        {
            get { return list.AllowDrop; }
            set { list.AllowDrop = value; }
        }

        public bool AllowItemRenaming
        {
            get { return list.LabelEdit; }
            set { list.LabelEdit = value; }
        }

        public bool AllowMultipleSelection
        {
            get { return list.MultiSelect; }
            set { list.MultiSelect = value; }
        }

        /// <summary>Whether zip files count as folders; here they are listed as the files they are.</summary>
        public bool AllowZipFolders { get; set; }

        /// <summary>True: the list follows files created, deleted or renamed in the folder.</summary>
        public bool AutoUpdate
        {
            get { return autoUpdate; }
            set { autoUpdate = value; WatchFolder(); }
        }

        private bool autoUpdate;

        private void WatchFolder()
        {
            bool on = autoUpdate && folder != "" && Directory.Exists(folder);
            watcher.EnableRaisingEvents = false;
            if (on)
            {
                watcher.Path = folder;
                try { watcher.EnableRaisingEvents = true; }
                catch (Exception ex) when (ex is IOException || ex is ArgumentException || ex is PlatformNotSupportedException) { }
            }
        }

        /// <summary>Called on the watcher's thread: the list is read again on the control's own thread.</summary>
        private void FolderChanged()
        {
            try
            {
                if (IsHandleCreated && !IsDisposed)
                    BeginInvoke((Action)RefreshView);
            }
            catch (InvalidOperationException)
            {
                // The control's window went away meanwhile: nothing left to show.
            }
        }

        /// <summary>Lists the folder again: its subfolders (if shown), then its files.</summary>
        public void RefreshView()
        {
            list.BeginUpdate();
            try
            {
                list.Items.Clear();
                if (folder == "" || !Directory.Exists(folder))
                    return;
                if (showFolders)
                    foreach (string dir in SkySoftware.ShellItem.SubFolders(folder))
                        list.Items.Add(new ListViewItem(Path.GetFileName(dir)) { Tag = dir });
                string[] files;
                try { files = Directory.GetFiles(folder); }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException) { files = new string[0]; }
                foreach (string file in files.Where(f => !SkySoftware.ShellItem.IsHidden(f)).OrderBy(f => Path.GetFileName(f), StringComparer.CurrentCultureIgnoreCase))
                    list.Items.Add(new ListViewItem(Path.GetFileName(file)) { Tag = file });
            }
            finally
            {
                list.EndUpdate();
            }
        }

        /// <summary>A folder opens in the list; a file opens in its program.</summary>
        private void List_DoubleClick(object sender, EventArgs e)
        {
            if (list.SelectedItems.Count == 0)
                return;
            string path = (string)list.SelectedItems[0].Tag;
            if (Directory.Exists(path))
            {
                CurrentFolder = path;
                return;
            }
            try
            {
                Process.Start(new ProcessStartInfo(path) { UseShellExecute = true });
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Unable to open " + path + ": " + ex.Message, "Open", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void List_AfterLabelEdit(object sender, LabelEditEventArgs e)
        {
            if (e.Label == null)
                return;
            string source = (string)list.Items[e.Item].Tag;
            string target = Path.Combine(folder, e.Label);
            try
            {
                if (Directory.Exists(source))
                    Directory.Move(source, target);
                else
                    File.Move(source, target);
                list.Items[e.Item].Tag = target;
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException)
            {
                e.CancelEdit = true;
                MessageBox.Show(this, ex.Message, "Rename", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>Files dropped on the list are copied into the folder.</summary>
        private void List_DragDrop(object sender, DragEventArgs e)
        {
            if (folder == "" || !e.Data.GetDataPresent(DataFormats.FileDrop))
                return;
            try
            {
                foreach (string source in (string[])e.Data.GetData(DataFormats.FileDrop))
                    if (File.Exists(source) && !string.Equals(Path.GetDirectoryName(source), folder, StringComparison.Ordinal))
                        File.Copy(source, Path.Combine(folder, Path.GetFileName(source)), false);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                MessageBox.Show(this, ex.Message, "Copy", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            RefreshView();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                watcher.Dispose();
            base.Dispose(disposing);
        }
    }
}
