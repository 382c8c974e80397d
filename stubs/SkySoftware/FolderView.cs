// Stand-in for SkySoftware's FolderView: a shell folder tree on a TreeView over System.IO. Folders
// load when expanded; every node added raises NodeAdd (the program may delete or tick it there),
// a right click builds a context menu the program may change (PopupContextMenu), files dropped on
// a folder raise FolderViewDragDrop.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace SkySoftware.FolderViewControl
{
    public class FolderView : UserControl
    {
        private readonly TreeView tree;
        private ShellItem rootItem = ShellItem.Desktop;
        private List<FOVTreeNode> walk;
        private int walkIndex;

        public FolderView()
        {
            tree = new TreeView
            {
                Dock = DockStyle.Fill,
                HideSelection = false,
                AllowDrop = true,
                ShowRootLines = true
            };
            tree.BeforeExpand += Tree_BeforeExpand;
            tree.AfterSelect += Tree_AfterSelect;
            tree.BeforeCheck += Tree_BeforeCheck;
            tree.DoubleClick += (s, e) => OnDoubleClick(e);
            tree.MouseUp += Tree_MouseUp;
            tree.AfterLabelEdit += Tree_AfterLabelEdit;
            tree.DragOver += Tree_DragOver;
            tree.DragDrop += Tree_DragDrop;
            Controls.Add(tree);
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            tree.BackColor = BackColor;
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            tree.ForeColor = ForeColor;
        }

        public event FolderViewEventHandler AfterSelect;
        public event FolderViewCancelEventHandler BeforeExpand;
        public event FolderViewEventHandler NodeAdd;
        public event PopupContextMenuEventHandler PopupContextMenu;
        public event FolderViewCustomContextMenuItemSelectEventHandler CustomContextMenuItemSelect;
        public event FolderViewDragDropEventHandler FolderViewDragDrop;

        public bool ShowCheckBoxes
        {
            get { return tree.CheckBoxes; }
            set { tree.CheckBoxes = value; }
        }

        public bool HasButtons
        {
            get { return tree.ShowPlusMinus; }
            set { tree.ShowPlusMinus = value; }
        }

        /// <summary>True: an opened folder is read again each time it is expanded, so it follows the disk.</summary>
        public bool AutoUpdate { get; set; }

        /// <summary>True: a folder shows an expander only if it has subfolders (read from disk).</summary>
        public bool QueryHasSubFolders { get; set; }

        public FOVTreeNode SelectedNode
        {
            get { return tree.SelectedNode as FOVTreeNode; }
        }

        /// <summary>The root's folder ("" while a virtual folder is the root); setting it roots the tree there ("" roots it at the computer).</summary>
        public string RootFolder
        {
            get { return rootItem.Path; }
            set { SetRoot(string.IsNullOrEmpty(value) ? ShellItem.Computer : ShellItem.ForFolder(value)); }
        }

        public void SetSpecialFolderAsRoot(SpecialFolders folder)
        {
            SetRoot(folder == SpecialFolders.sfDrives ? ShellItem.Computer : ShellItem.Desktop);
        }

        private void SetRoot(ShellItem item)
        {
            rootItem = item;
            tree.BeginUpdate();
            try
            {
                tree.Nodes.Clear();
                FOVTreeNode root = AddNode(tree.Nodes, item);
                if (root != null)
                {
                    Populate(root);
                    root.Expand();
                }
            }
            finally
            {
                tree.EndUpdate();
            }
        }

        /// <summary>Reads the tree again from the disk, keeping the selected folder.</summary>
        public void RefreshView()
        {
            FOVTreeNode selected = SelectedNode;
            ShellItem keep = selected != null ? selected.Item : null;
            SetRoot(rootItem);
            if (keep != null)
                SelectNode(keep.Path, keep, false);
        }

        /// <summary>
        /// Selects the folder given by pidl (a node's Pidl) or else by path, opening the folders on
        /// the way; expand opens the folder itself too. False if it is not in the tree.
        /// </summary>
        public bool SelectNode(string path, object pidl, bool expand)
        {
            ShellItem target = pidl as ShellItem;
            FOVTreeNode node = target != null ? FindLoaded(tree.Nodes, target) : null;
            if (node == null && target != null && target.Kind == ShellKind.Folder)
                node = FindPath(tree.Nodes, target.Path);
            if (node == null && !string.IsNullOrEmpty(path))
                node = FindPath(tree.Nodes, ShellItem.Normalize(path));
            if (node == null)
                return false;
            tree.SelectedNode = node;
            if (expand)
                node.Expand();
            node.EnsureVisible();
            return true;
        }

        /// <summary>Makes a new folder in the selected one and adds it to the tree; editName lets the user name it.</summary>
        public FOVTreeNode CreateNewFolder(bool editName)
        {
            FOVTreeNode parent = SelectedNode;
            if (parent == null || parent.Path == "")
                return null;
            string path = Path.Combine(parent.Path, "New Folder");
            for (int n = 2; Directory.Exists(path) || File.Exists(path); n++)
                path = Path.Combine(parent.Path, "New Folder (" + n + ")");
            Directory.CreateDirectory(path);
            Populate(parent);
            parent.Expand();
            FOVTreeNode node = FindChild(parent, ShellItem.ForFolder(path));
            if (node == null)
                node = AddNode(parent.Nodes, ShellItem.ForFolder(path));
            if (node != null && editName)
            {
                tree.SelectedNode = node;
                tree.LabelEdit = true;
                node.BeginEdit();
            }
            return node;
        }

        /// <summary>Starts a walk over every folder node loaded so far, from the top: the first one.</summary>
        public FOVTreeNode GetFirstNode()
        {
            walk = new List<FOVTreeNode>();
            Collect(tree.Nodes, walk);
            walkIndex = 0;
            return GetNextNode();
        }

        /// <summary>The next node of the walk GetFirstNode began, or null at its end.</summary>
        public FOVTreeNode GetNextNode()
        {
            if (walk == null || walkIndex >= walk.Count)
                return null;
            return walk[walkIndex++];
        }

        private static void Collect(TreeNodeCollection nodes, List<FOVTreeNode> into)
        {
            foreach (TreeNode n in nodes)
            {
                var f = n as FOVTreeNode;
                if (f == null)
                    continue;
                into.Add(f);
                Collect(f.Nodes, into);
            }
        }

        /// <summary>Adds a node for item and raises NodeAdd; null if the handler deleted it.</summary>
        private FOVTreeNode AddNode(TreeNodeCollection into, ShellItem item)
        {
            var node = new FOVTreeNode(item);
            into.Add(node);
            // A plain node stands in for the subfolders until they are read, so the folder shows an expander.
            if (item.MayHaveChildren(QueryHasSubFolders))
                node.Nodes.Add(new TreeNode());
            if (NodeAdd != null)
                NodeAdd(this, new FolderViewEventArgs(node));
            return node.TreeView == tree ? node : null;
        }

        /// <summary>Loads (or, with AutoUpdate, brings up to date) the subfolders of node.</summary>
        private void Populate(FOVTreeNode node)
        {
            if (node.Populated && !AutoUpdate)
                return;
            List<ShellItem> items = node.Item.Children().ToList();
            tree.BeginUpdate();
            try
            {
                foreach (TreeNode placeholder in node.Nodes.Cast<TreeNode>().Where(n => !(n is FOVTreeNode)).ToList())
                    placeholder.Remove();
                foreach (FOVTreeNode old in node.Nodes.OfType<FOVTreeNode>().ToList())
                    if (!items.Contains(old.Item))
                        old.Remove();
                foreach (ShellItem item in items)
                    if (FindChild(node, item) == null)
                        AddNode(node.Nodes, item);
                node.Populated = true;
            }
            finally
            {
                tree.EndUpdate();
            }
        }

        private static FOVTreeNode FindChild(FOVTreeNode parent, ShellItem item)
        {
            return parent.Nodes.OfType<FOVTreeNode>().FirstOrDefault(n => n.Item.Equals(item));
        }

        /// <summary>The node for item among the nodes loaded so far, or null.</summary>
        private static FOVTreeNode FindLoaded(TreeNodeCollection nodes, ShellItem item)
        {
            foreach (FOVTreeNode node in nodes.OfType<FOVTreeNode>())
            {
                if (node.Item.Equals(item))
                    return node;
                FOVTreeNode found = FindLoaded(node.Nodes, item);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>Finds the folder node for path, loading the folders that lead to it.</summary>
        private FOVTreeNode FindPath(TreeNodeCollection nodes, string path)
        {
            FOVTreeNode best = null;
            foreach (FOVTreeNode node in Candidates(nodes))
                if (node.Item.Contains(path) && (best == null || node.Path.Length > best.Path.Length))
                    best = node;
            if (best == null)
                return null;
            if (best.Item.Equals(ShellItem.ForFolder(path)))
                return best;
            Populate(best);
            return FindPath(best.Nodes, path);
        }

        /// <summary>The folder nodes of a level, looking through virtual folders (the desktop, the computer).</summary>
        private IEnumerable<FOVTreeNode> Candidates(TreeNodeCollection nodes)
        {
            foreach (FOVTreeNode node in nodes.OfType<FOVTreeNode>().ToList())
            {
                if (node.Item.Kind == ShellKind.Folder)
                {
                    yield return node;
                    continue;
                }
                Populate(node);
                foreach (FOVTreeNode inner in Candidates(node.Nodes))
                    yield return inner;
            }
        }

        private void Tree_BeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            var node = e.Node as FOVTreeNode;
            if (node == null)
                return;
            var args = new FolderViewCancelEventArgs(node);
            if (BeforeExpand != null)
                BeforeExpand(this, args);
            if (args.Cancel)
            {
                e.Cancel = true;
                return;
            }
            Cursor old = Cursor.Current;
            Cursor.Current = Cursors.WaitCursor;
            try
            {
                Populate(node);
            }
            finally
            {
                Cursor.Current = old;
            }
        }

        private void Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            var node = e.Node as FOVTreeNode;
            if (node != null && AfterSelect != null)
                AfterSelect(this, new FolderViewEventArgs(node));
        }

        private void Tree_BeforeCheck(object sender, TreeViewCancelEventArgs e)
        {
            var node = e.Node as FOVTreeNode;
            if (node != null && !node.ShowCheckBox && !node.Checked)
                e.Cancel = true;
        }

        private void Tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            tree.LabelEdit = false;
            var node = e.Node as FOVTreeNode;
            if (node == null || e.Label == null || node.Path == "" || e.Label == node.Text)
                return;
            e.CancelEdit = true;
            try
            {
                string target = Path.Combine(Path.GetDirectoryName(node.Path), e.Label);
                Directory.Move(node.Path, target);
                var parent = node.Parent as FOVTreeNode;
                if (parent != null)
                {
                    Populate(parent);
                    SelectNode(target, null, false);
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException)
            {
                MessageBox.Show(this, ex.Message, "Rename Folder", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void Tree_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right)
                return;
            var node = tree.GetNodeAt(e.Location) as FOVTreeNode;
            if (node == null)
                return;
            ShellMenu menu = ShellMenuFor(node);
            if (PopupContextMenu != null)
                PopupContextMenu(this, new PopupContextMenuEventArgs(menu));
            var strip = new ContextMenuStrip();
            foreach (ShellMenuItem item in menu.Items)
            {
                ShellMenuItem chosen = item;
                strip.Items.Add(item.Caption, null, (s, a) => Choose(chosen, node));
            }
            strip.Closed += (s, a) => BeginInvoke((Action)strip.Dispose);
            strip.Show(tree, e.Location);
        }

        /// <summary>The shell's own entries for a folder: open it, rename it, show its properties.</summary>
        private ShellMenu ShellMenuFor(FOVTreeNode node)
        {
            var menu = new ShellMenu();
            if (node.Path == "")
                return menu;
            // This menu holds only three entries, Open, Rename and Properties; the context menu
            // Windows Explorer shows for a folder holds more, such as Cut, Copy, Delete and Send
            // to, and the stub offers none of those.
            menu.AddShellItem("&Open", OpenFolder);
            menu.AddShellItem("Rena&me", n => { tree.LabelEdit = true; n.BeginEdit(); });
            menu.AddShellItem("P&roperties", ShowProperties);
            return menu;
        }

        private void Choose(ShellMenuItem item, FOVTreeNode node)
        {
            if (item.ShellAction != null)
                item.ShellAction(node);
            else if (CustomContextMenuItemSelect != null)
                CustomContextMenuItemSelect(this, new FolderViewCustomContextMenuItemSelectEventArgs(item.Caption, node));
        }

        private void OpenFolder(FOVTreeNode node)
        {
            try
            {
                Process.Start(new ProcessStartInfo(node.Path) { UseShellExecute = true });
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Unable to open " + node.Path + ": " + ex.Message, "Open", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// This shows a message box with file and folder counts and a byte total worked out here;
        /// the Properties that Windows offers for a folder opens a property sheet dialog, which the
        /// stub never opens.
        /// </summary>
        private void ShowProperties(FOVTreeNode node)
        {
            try
            {
                var dir = new DirectoryInfo(node.Path);
                FileInfo[] files = dir.GetFiles();
                int folders = dir.GetDirectories().Length;
                long bytes = files.Sum(f => f.Length);
                MessageBox.Show(this,
                    "Location: " + dir.FullName + Environment.NewLine +
                    "Contains: " + files.Length + " files, " + folders + " folders" + Environment.NewLine +
                    "Size of files: " + bytes.ToString("N0") + " bytes" + Environment.NewLine +
                    "Modified: " + dir.LastWriteTime,
                    node.Text + " Properties", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                MessageBox.Show(this, ex.Message, node.Text + " Properties", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void Tree_DragOver(object sender, DragEventArgs e)
        {
            var node = tree.GetNodeAt(tree.PointToClient(new Point(e.X, e.Y))) as FOVTreeNode;
            e.Effect = node != null && node.Path != "" && e.Data.GetDataPresent(DataFormats.FileDrop) ? DragDropEffects.Copy : DragDropEffects.None;
        }

        private void Tree_DragDrop(object sender, DragEventArgs e)
        {
            var node = tree.GetNodeAt(tree.PointToClient(new Point(e.X, e.Y))) as FOVTreeNode;
            var args = new FolderViewDragDropEventArgs(e.Data, node);
            if (FolderViewDragDrop != null)
                FolderViewDragDrop(this, args);
            if (!args.DoDefaultShellDropAction || node == null || node.Path == "" || !e.Data.GetDataPresent(DataFormats.FileDrop))
                return;
            try
            {
                // This default drop only ever copies, and File.Copy with false throws IOException
                // when the folder already holds that name, which ends the loop with a message box;
                // Windows Explorer moves on a drag within the same drive and asks before it
                // replaces a file.
                foreach (string source in (string[])e.Data.GetData(DataFormats.FileDrop))
                    CopyInto(source, node.Path);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                MessageBox.Show(this, ex.Message, "Copy", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            Populate(node);
        }

        /// <summary>The shell's default drop: a copy of the file or folder inside folder.</summary>
        private static void CopyInto(string source, string folder)
        {
            string target = Path.Combine(folder, Path.GetFileName(source.TrimEnd(Path.DirectorySeparatorChar)));
            if (File.Exists(source))
            {
                File.Copy(source, target, false);
                return;
            }
            if (!Directory.Exists(source))
                return;
            Directory.CreateDirectory(target);
            foreach (string file in Directory.GetFiles(source))
                File.Copy(file, Path.Combine(target, Path.GetFileName(file)), false);
            foreach (string dir in Directory.GetDirectories(source))
                CopyInto(dir, target);
        }
    }
}
