// Stand-in for SkySoftware's FolderView control: its tree node, special folders, shell context
// menu and event arguments.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace SkySoftware.FolderViewControl
{
    public enum SpecialFolders
    {
        sfDesktop = 0,
        sfDrives = 17,
        Desktop = sfDesktop,
        MyComputer = sfDrives
    }

    /// <summary>A folder in the tree: a file-system folder (Path) or a virtual one (Path "").</summary>
    public class FOVTreeNode : TreeNode
    {
        internal readonly ShellItem Item;
        internal bool Populated;

        internal FOVTreeNode(ShellItem item) : base(item.DisplayName)
        {
            Item = item;
            ShowCheckBox = true;
        }

        /// <summary>The folder's file-system path; "" for virtual folders such as the desktop.</summary>
        public string Path
        {
            get { return Item.Path; }
        }

        /// <summary>The shell's name for the folder (Text may be changed, this stays).</summary>
        public string DisplayName
        {
            get { return Item.DisplayName; }
        }

        /// <summary>The folder's identity in the shell namespace, to hand back to SelectNode.</summary>
        public object Pidl
        {
            get { return Item; }
        }

        /// <summary>False keeps this node's check box from being ticked.</summary>
        public bool ShowCheckBox { get; set; }

        public bool IsSpecialFolder(SpecialFolders folder)
        {
            switch (folder)
            {
                case SpecialFolders.sfDesktop: return Item.Kind == ShellKind.Desktop;
                case SpecialFolders.sfDrives: return Item.Kind == ShellKind.Computer;
                default: return false;
            }
        }

        /// <summary>Takes the node (and what is under it) out of the tree.</summary>
        public void Delete()
        {
            Remove();
        }
    }

    public class FolderViewEventArgs : EventArgs
    {
        private readonly FOVTreeNode node;

        public FolderViewEventArgs(FOVTreeNode node)
        {
            this.node = node;
        }

        public FOVTreeNode Node
        {
            get { return node; }
        }
    }

    public class FolderViewCancelEventArgs : CancelEventArgs
    {
        private readonly FOVTreeNode node;

        public FolderViewCancelEventArgs(FOVTreeNode node)
        {
            this.node = node;
        }

        public FOVTreeNode Node
        {
            get { return node; }
        }
    }

    public class FolderViewDragDropEventArgs : EventArgs
    {
        private readonly IDataObject data;
        private readonly FOVTreeNode node;

        public FolderViewDragDropEventArgs(IDataObject data, FOVTreeNode node)
        {
            this.data = data;
            this.node = node;
            DoDefaultShellDropAction = true;
        }

        public IDataObject Data
        {
            get { return data; }
        }

        /// <summary>The folder dropped on.</summary>
        public FOVTreeNode Node
        {
            get { return node; }
        }

        /// <summary>True (the default) lets the control copy the dropped files into the folder.</summary>
        public bool DoDefaultShellDropAction { get; set; }
    }

    public class PopupContextMenuEventArgs : EventArgs
    {
        private readonly ShellMenu menu;

        public PopupContextMenuEventArgs(ShellMenu menu)
        {
            this.menu = menu;
        }

        public ShellMenu ShellMenu
        {
            get { return menu; }
        }
    }

    public class FolderViewCustomContextMenuItemSelectEventArgs : EventArgs
    {
        private readonly string caption;
        private readonly FOVTreeNode node;

        public FolderViewCustomContextMenuItemSelectEventArgs(string caption, FOVTreeNode node)
        {
            this.caption = caption;
            this.node = node;
        }

        public string Caption
        {
            get { return caption; }
        }

        public FOVTreeNode Node
        {
            get { return node; }
        }
    }

    public delegate void FolderViewEventHandler(object sender, FolderViewEventArgs e);
    public delegate void FolderViewCancelEventHandler(object sender, FolderViewCancelEventArgs e);
    public delegate void FolderViewDragDropEventHandler(object sender, FolderViewDragDropEventArgs e);
    public delegate void PopupContextMenuEventHandler(object sender, PopupContextMenuEventArgs e);
    public delegate void FolderViewCustomContextMenuItemSelectEventHandler(object sender, FolderViewCustomContextMenuItemSelectEventArgs e);

    /// <summary>An entry of a folder's context menu: one of the shell's own or one the program inserted.</summary>
    public class ShellMenuItem
    {
        private readonly ShellMenu menu;
        internal readonly Action<FOVTreeNode> ShellAction;

        internal ShellMenuItem(ShellMenu menu, string caption, Action<FOVTreeNode> shellAction)
        {
            this.menu = menu;
            Caption = caption;
            ShellAction = shellAction;
        }

        public string Caption { get; set; }

        /// <summary>The item's position in the menu.</summary>
        public int Index
        {
            get { return menu.Items.IndexOf(this); }
        }
    }

    /// <summary>The context menu about to show for a folder, which the program may change.</summary>
    public class ShellMenu
    {
        internal readonly List<ShellMenuItem> Items = new List<ShellMenuItem>();

        internal void AddShellItem(string caption, Action<FOVTreeNode> action)
        {
            Items.Add(new ShellMenuItem(this, caption, action));
        }

        /// <summary>The item whose caption (without its &amp; accelerator) is caption, any case; or null.</summary>
        public ShellMenuItem FindItem(string caption)
        {
            foreach (ShellMenuItem item in Items)
                if (string.Equals(item.Caption.Replace("&", ""), caption, StringComparison.CurrentCultureIgnoreCase))
                    return item;
            return null;
        }

        public void RemoveItem(int index)
        {
            Items.RemoveAt(index);
        }

        /// <summary>Adds a program item at index; choosing it raises CustomContextMenuItemSelect.</summary>
        public ShellMenuItem InsertItem(string caption, int index)
        {
            var item = new ShellMenuItem(this, caption, null);
            Items.Insert(Math.Max(0, Math.Min(index, Items.Count)), item);
            return item;
        }
    }
}
