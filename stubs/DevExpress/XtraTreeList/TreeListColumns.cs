// Stand-in for DevExpress XtraTreeList: columns of the TreeList stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListOptionsColumn
    {
        public bool AllowSort { get; set; } = true;
        public bool ReadOnly { get; set; }
    }

    public class TreeListColumn : Component
    {
        int visibleIndex = -1;
        int width = 75;
        string caption = "";
        SortOrder sortOrder = SortOrder.None;

        public TreeListColumn() { }

        internal TreeList Owner { get; set; }
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get => caption; set { caption = value ?? ""; Owner?.LayoutChanged(); } }
        public RepositoryItem ColumnEdit { get; set; }
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        internal int AbsoluteIndex => Owner == null ? -1 : Owner.Columns.IndexOf(this);
        internal string GetCaption() => string.IsNullOrEmpty(caption) ? FieldName : caption;

        public int VisibleIndex
        {
            get => visibleIndex;
            set { visibleIndex = value; Owner?.LayoutChanged(); }
        }

        public int Width
        {
            get => width;
            set { width = Math.Max(8, value); Owner?.LayoutChanged(); }
        }

        public SortOrder SortOrder
        {
            get => sortOrder;
            set { sortOrder = value; Owner?.DataChanged(); }
        }

        internal bool IsReadOnly => OptionsColumn.ReadOnly || (ColumnEdit != null && ColumnEdit.ReadOnly);
    }

    public class TreeListColumnCollection : IEnumerable
    {
        readonly List<TreeListColumn> items = new List<TreeListColumn>();
        readonly TreeList owner;

        internal TreeListColumnCollection(TreeList owner) { this.owner = owner; }

        public int Count => items.Count;
        public TreeListColumn this[int index] => index >= 0 && index < items.Count ? items[index] : null;

        /// <summary>The column bound to a field, or Nothing.</summary>
        public TreeListColumn this[string fieldName]
        {
            get
            {
                foreach (TreeListColumn c in items)
                    if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
                foreach (TreeListColumn c in items)
                    if (string.Equals(c.Name, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
                return null;
            }
        }

        public IEnumerator GetEnumerator() => items.ToArray().GetEnumerator();
        internal int IndexOf(TreeListColumn column) => items.IndexOf(column);

        void Add(TreeListColumn column)
        {
            if (column == null || items.Contains(column)) return;
            column.Owner = owner;
            items.Add(column);
            owner?.DataChanged();
        }

        public TreeListColumn AddField(string fieldName)
        {
            var c = new TreeListColumn { FieldName = fieldName, Caption = fieldName };
            Add(c);
            return c;
        }

        public void AddRange(TreeListColumn[] columns)
        {
            foreach (TreeListColumn c in columns) if (c != null && !items.Contains(c)) { c.Owner = owner; items.Add(c); }
            owner?.DataChanged();
        }

        /// <summary>Visible columns in display order.</summary>
        internal List<TreeListColumn> Visible()
        {
            var v = new List<TreeListColumn>();
            foreach (var c in items) if (c.VisibleIndex >= 0) v.Add(c);
            v.Sort((a, b) => a.VisibleIndex != b.VisibleIndex ? a.VisibleIndex.CompareTo(b.VisibleIndex) : items.IndexOf(a).CompareTo(items.IndexOf(b)));
            return v;
        }
    }
}
