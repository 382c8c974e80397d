// Stand-in for SkySoftware's ShComboBox: a shell location drop-down (the computer and its drives,
// on Linux its mounted volumes, plus a folder set by path) on a ComboBox over System.IO.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace SkySoftware.ShComboBoxControl
{
    public enum SpecialFolders
    {
        sfMyComputer = 17
    }

    /// <summary>An entry of the drop-down: a virtual folder (Path "") or a drive or folder.</summary>
    public class ComboBoxItem
    {
        private readonly ShComboBox owner;
        private readonly ShellItem item;
        private string text;

        internal ComboBoxItem(ShComboBox owner, ShellItem item, int indent)
        {
            this.owner = owner;
            this.item = item;
            text = item.DisplayName;
            Indent = indent;
        }

        internal ShellItem Item
        {
            get { return item; }
        }

        internal int Indent { get; private set; }

        public string Path
        {
            get { return item.Path; }
        }

        public string DisplayName
        {
            get { return item.DisplayName; }
        }

        /// <summary>The text shown (the display name until the program changes it).</summary>
        public string Text
        {
            get { return text; }
            set
            {
                text = value ?? "";
                owner.ItemTextChanged(this);
            }
        }

        public override string ToString()
        {
            return new string(' ', Indent * 3) + text;
        }
    }

    public class ItemAddedEventArgs : EventArgs
    {
        private readonly ComboBoxItem item;

        public ItemAddedEventArgs(ComboBoxItem item)
        {
            this.item = item;
        }

        public ComboBoxItem ComboBoxItem
        {
            get { return item; }
        }
    }

    public delegate void ItemAddedEventHandler(object sender, ItemAddedEventArgs e);

    public class ShComboBox : UserControl
    {
        private readonly ItemCombo combo;

        public ShComboBox()
        {
            combo = new ItemCombo { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDownList };
            combo.SelectedIndexChanged += (s, e) => { if (SelectionChanged != null) SelectionChanged(this, EventArgs.Empty); };
            combo.SelectionChangeCommitted += (s, e) => { if (ItemSelected != null) ItemSelected(this, EventArgs.Empty); };
            Controls.Add(combo);
            Height = combo.Height;
            SetSpecialFolder(SpecialFolders.sfMyComputer);
        }

        /// <summary>Raised for each entry put in the list; the program may change its Text.</summary>
        public event ItemAddedEventHandler ItemAdded;

        /// <summary>Raised when the user picks an entry.</summary>
        public event EventHandler ItemSelected;

        /// <summary>Raised whenever the selected entry changes.</summary>
        public event EventHandler SelectionChanged;

        /// <summary>Whether typed addresses (URLs) are offered; this list holds shell locations only.</summary>
        public bool IncludeUrls { get; set; }

        public ComboBoxItem SelectedItem
        {
            get { return combo.SelectedItem as ComboBoxItem; }
        }

        /// <summary>Lists the special folder and what it holds, and selects the folder itself.</summary>
        public void SetSpecialFolder(SpecialFolders folder)
        {
            combo.BeginUpdate();
            try
            {
                combo.Items.Clear();
                Add(ShellItem.Computer, 0, -1);
                foreach (ShellItem drive in ShellItem.Computer.Children())
                    Add(drive, 1, -1);
            }
            finally
            {
                combo.EndUpdate();
            }
            SelectItem(0);
        }

        public void SelectItem(int index)
        {
            if (index >= 0 && index < combo.Items.Count)
                combo.SelectedIndex = index;
        }

        /// <summary>Selects the entry for path, adding it under its drive if it is a folder not listed.</summary>
        public void SetPath(string path)
        {
            ShellItem target = ShellItem.ForFolder(path);
            int index = IndexOf(target);
            if (index < 0)
            {
                int driveIndex = -1;
                for (int i = 0; i < combo.Items.Count; i++)
                {
                    var entry = (ComboBoxItem)combo.Items[i];
                    if (entry.Item.Contains(target.Path) && (driveIndex < 0 || entry.Path.Length > ((ComboBoxItem)combo.Items[driveIndex]).Path.Length))
                        driveIndex = i;
                }
                index = Add(target, driveIndex < 0 ? 1 : ((ComboBoxItem)combo.Items[driveIndex]).Indent + 1, driveIndex < 0 ? -1 : driveIndex + 1);
            }
            SelectItem(index);
        }

        private int IndexOf(ShellItem item)
        {
            for (int i = 0; i < combo.Items.Count; i++)
                if (((ComboBoxItem)combo.Items[i]).Item.Equals(item))
                    return i;
            return -1;
        }

        private int Add(ShellItem item, int indent, int at)
        {
            var entry = new ComboBoxItem(this, item, indent);
            int index;
            if (at < 0 || at >= combo.Items.Count)
                index = combo.Items.Add(entry);
            else
            {
                combo.Items.Insert(at, entry);
                index = at;
            }
            if (ItemAdded != null)
                ItemAdded(this, new ItemAddedEventArgs(entry));
            return index;
        }

        internal void ItemTextChanged(ComboBoxItem item)
        {
            int index = combo.Items.IndexOf(item);
            if (index >= 0)
                combo.ShowItem(index);
        }

        /// <summary>A ComboBox that can redraw one entry after its text changed.</summary>
        private class ItemCombo : ComboBox
        {
            public void ShowItem(int index)
            {
                RefreshItem(index);
            }
        }
    }
}
