// Stand-in for DevExpress XtraGrid: grid columns (a column shows one field or dotted path of the bound records).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.Utils;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumn
    {
        public DefaultBoolean AllowGroup { get; set; } = DefaultBoolean.Default;
        public bool AllowSize { get; set; } = true;
        public bool FixedWidth { get; set; }
    }

    public class GridColumn : Component
    {
        int visibleIndex = -1, width = 75;
        string caption = "", fieldName = "";

        public GridColumn() { }

        internal ColumnView Owner { get; set; }
        public string Name { get; set; } = "";
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Owner?.LayoutChanged(); } }
        public string Caption { get => caption; set { caption = value ?? ""; Owner?.LayoutChanged(); } }
        public int VisibleIndex { get => visibleIndex; set { visibleIndex = value; Owner?.LayoutChanged(); } }
        public int Width { get => width; set { width = Math.Max(10, value); Owner?.LayoutChanged(); } }
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        internal string GetCaption() => string.IsNullOrEmpty(caption) ? fieldName : caption;
    }

    public class GridColumnCollection : IEnumerable
    {
        readonly List<GridColumn> items = new List<GridColumn>();
        readonly ColumnView view;

        internal GridColumnCollection(ColumnView view) { this.view = view; }

        public int Count => items.Count;
        public GridColumn this[int index] => index >= 0 && index < items.Count ? items[index] : null;

        public IEnumerator GetEnumerator() => items.ToArray().GetEnumerator();
        internal int IndexOf(GridColumn column) => items.IndexOf(column);

        public GridColumn AddField(string fieldName)
        {
            var c = new GridColumn();
            c.FieldName = fieldName;
            Add(c);
            return c;
        }

        /// <summary>
        /// Add is private in this stub, so columns can be added only through AddField. DevExpress's
        /// GridColumnCollection also has a public Add(GridColumn).
        /// </summary>
        void Add(GridColumn column)
        {
            if (column == null || items.Contains(column)) return;
            column.Owner = view;
            items.Add(column);
            view?.LayoutChanged();
        }

        public void Clear()
        {
            foreach (GridColumn c in items) c.Owner = null;
            items.Clear();
            view?.LayoutChanged();
        }
    }
}
