// Stand-in for DevExpress XtraVerticalGrid: rows of the vertical grid (category, editor and multi-editor rows)
// and their properties (caption, field path, format).
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.Utils;

namespace DevExpress.XtraVerticalGrid.Rows
{
    public class RowProperties
    {
        public string Caption { get; set; } = "";
        public string FieldName { get; set; } = "";
        public FormatInfo Format { get; } = new FormatInfo();
        public bool ReadOnly { get; set; }
    }

    public class CategoryRowProperties : RowProperties { }
    public class EditorRowProperties : RowProperties { }

    public class MultiEditorRowProperties : RowProperties
    {
        public int CellWidth { get; set; } = 50;
    }

    public class MultiEditorRowPropertiesCollection
    {
        readonly List<MultiEditorRowProperties> items = new List<MultiEditorRowProperties>();
        internal MultiEditorRowPropertiesCollection() { }

        /// <summary>
        /// Count and the indexer are internal in this stub; DevExpress exposes both publicly on the
        /// row properties collection.
        /// </summary>
        internal int Count => items.Count;
        internal MultiEditorRowProperties this[int index] => items[index];
        public void AddRange(MultiEditorRowProperties[] props) { foreach (var p in props) if (p != null) items.Add(p); }
    }

    public class VGridRows : IEnumerable
    {
        readonly List<BaseRow> items = new List<BaseRow>();
        readonly BaseRow parent;
        internal PropertyGridControl Grid;

        internal VGridRows(BaseRow parent) { this.parent = parent; }

        /// <summary>
        /// Count is internal in this stub, unlike DevExpress, where VGridRows.Count is public.
        /// </summary>
        internal int Count => items.Count;
        public IEnumerator GetEnumerator() => items.GetEnumerator();

        /// <summary>
        /// Add is private in this stub, so rows go in only through AddRange; DevExpress VGridRows
        /// has a public Add.
        /// </summary>
        void Add(BaseRow row)
        {
            if (row == null || items.Contains(row)) return;
            row.ParentRow = parent;
            items.Add(row);
            (parent?.Grid ?? Grid)?.RowsChanged();
        }

        public void AddRange(BaseRow[] rows) { foreach (BaseRow r in rows) Add(r); }
    }

    public abstract class BaseRow
    {
        protected BaseRow()
        {
            ChildRows = new VGridRows(this);
        }

        public string Name { get; set; } = "";
        public int Height { get; set; } = -1;
        internal bool Expanded { get; set; } = true;
        public VGridRows ChildRows { get; }
        internal bool HasChildren => ChildRows.Count > 0;
        internal BaseRow ParentRow { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public abstract RowProperties Properties { get; }
        internal virtual int RowPropertiesCount => 1;

        internal PropertyGridControl Grid
        {
            get
            {
                BaseRow r = this;
                while (r.ParentRow != null) r = r.ParentRow;
                return r.OwnerGrid;
            }
        }

        internal PropertyGridControl OwnerGrid;

        /// <summary>Properties of one cell of the row (a multi-editor row has several).</summary>
        public virtual RowProperties GetRowProperties(int index) => Properties;
    }

    public class CategoryRow : BaseRow
    {
        readonly CategoryRowProperties props = new CategoryRowProperties();
        public override RowProperties Properties => props;
    }

    public class EditorRow : BaseRow
    {
        readonly EditorRowProperties props = new EditorRowProperties();
        public override RowProperties Properties => props;
    }

    public class MultiEditorRow : BaseRow
    {
        public MultiEditorRowPropertiesCollection PropertiesCollection { get; } = new MultiEditorRowPropertiesCollection();
        public override RowProperties Properties => PropertiesCollection.Count > 0 ? PropertiesCollection[0] : null;
        internal override int RowPropertiesCount => PropertiesCollection.Count;
        public override RowProperties GetRowProperties(int index) => index >= 0 && index < PropertiesCollection.Count ? PropertiesCollection[index] : null;
    }
}
