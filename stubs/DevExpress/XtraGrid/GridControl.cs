// Stand-in for DevExpress XtraGrid: GridControl, a UserControl hosting a virtual-mode DataGridView that its
// MainView (GridView, AdvBandedGridView or CardView) fills from the bound list, with an auto-filter row.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid
{
    /// <summary>
    /// This stub keeps only a name and shows no navigator. DevExpress's embedded navigator has
    /// buttons for moving through and editing the records.
    /// </summary>
    public class GridEmbeddedNavigator
    {
        public string Name { get; set; } = "";
    }

    public class ViewRepositoryCollection : Collection<BaseView>
    {
        public void AddRange(BaseView[] views) { foreach (BaseView v in views) if (v != null && !Contains(v)) Add(v); }
    }

    /// <summary>Old-style named view styles (EvenRow, OddRow, ...); asking for a name creates it.</summary>
    public class ViewStyleCollection
    {
        readonly Dictionary<string, ViewStyle> styles = new Dictionary<string, ViewStyle>(StringComparer.OrdinalIgnoreCase);

        public ViewStyle this[string name]
        {
            get
            {
                if (!styles.TryGetValue(name, out ViewStyle s)) { s = new ViewStyle(name); styles[name] = s; }
                return s;
            }
        }

        internal ViewStyle Find(string name) => styles.TryGetValue(name, out ViewStyle s) ? s : null;
    }

    public class GridControl : UserControl, ISupportInitialize
    {
        /// <summary>The handle of no row.</summary>
        public const int InvalidRowHandle = -2147483648;

        readonly DataGridView grid;
        readonly Panel filterPanel;
        readonly List<TextBox> filterBoxes = new List<TextBox>();
        object dataSource;
        IList list;
        IBindingList bindingList;
        BaseView mainView;
        bool initializing, refreshQueued;

        public GridControl()
        {
            grid = new DataGridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = false,
                RowHeadersWidth = 20,
                BackgroundColor = SystemColors.Window,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
            };
            filterPanel = new Panel { Dock = DockStyle.Top, Visible = false, Height = 22 };
            Controls.Add(grid);
            Controls.Add(filterPanel);
            grid.CellValueNeeded += (s, e) => (mainView as ColumnView)?.OnCellValueNeeded(e);
            grid.CellValuePushed += (s, e) => (mainView as ColumnView)?.OnCellValuePushed(e);
            grid.CurrentCellChanged += (s, e) => (mainView as ColumnView)?.OnCurrentCellChanged();
            grid.CellPainting += (s, e) => (mainView as ColumnView)?.OnCellPainting(e);
            grid.CurrentCellDirtyStateChanged += (s, e) => (mainView as ColumnView)?.OnCurrentCellDirty();
            grid.RowPostPaint += (s, e) => (mainView as ColumnView)?.OnRowPostPaint(e);
            grid.ColumnHeaderMouseClick += (s, e) => (mainView as ColumnView)?.OnColumnHeaderClick(e);
            grid.ColumnWidthChanged += (s, e) => { (mainView as ColumnView)?.OnColumnWidthChanged(e); PlaceFilterBoxes(); };
            grid.Scroll += (s, e) => PlaceFilterBoxes();
            grid.DataError += (s, e) => { e.ThrowException = false; };
            grid.DoubleClick += (s, e) => mainView?.RaiseDoubleClick();
            grid.Resize += (s, e) => PlaceFilterBoxes();
        }

        internal DataGridView Grid => grid;
        internal IList List => list;

        public GridEmbeddedNavigator EmbeddedNavigator { get; } = new GridEmbeddedNavigator();
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public ViewStyleCollection Styles { get; } = new ViewStyleCollection();

        public object DataSource
        {
            get => dataSource;
            set
            {
                if (bindingList != null) bindingList.ListChanged -= OnListChanged;
                dataSource = value;
                list = DataHelper.GetList(value);
                bindingList = list as IBindingList;
                if (bindingList != null) bindingList.ListChanged += OnListChanged;
                (mainView as ColumnView)?.OnDataSourceChanged();
                RefreshView();
            }
        }

        public BaseView MainView
        {
            get => mainView;
            set
            {
                if (value == mainView) return;
                mainView = value;
                if (value != null)
                {
                    if (value.GridControl != this) value.GridControl = this;
                    if (!ViewCollection.Contains(value)) ViewCollection.Add(value);
                }
                RefreshView();
            }
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (IsHandleCreated && InvokeRequired) { BeginInvoke(new ListChangedEventHandler(OnListChanged), sender, e); return; }
            if (e.ListChangedType == ListChangedType.ItemChanged) grid.Invalidate();
            else if (!IsHandleCreated) RefreshFromList();
            else if (!refreshQueued)
            {
                // rebuilt once the current edit or batch of changes is over
                refreshQueued = true;
                BeginInvoke(new MethodInvoker(RefreshFromList));
            }
        }

        void RefreshFromList()
        {
            refreshQueued = false;
            if (dataSource is IListSource) list = DataHelper.GetList(dataSource);
            RefreshView();
        }

        /// <summary>Rebuilds the displayed columns and rows from the main view and the data.</summary>
        internal void RefreshView()
        {
            if (initializing) return;
            if (mainView is ColumnView cv) cv.Populate();
            else
            {
                grid.RowCount = 0;
                grid.Columns.Clear();
            }
            BuildFilterBoxes();
        }

        public override void Refresh()
        {
            if (dataSource is IListSource) list = DataHelper.GetList(dataSource);
            RefreshView();
            base.Refresh();
        }

        #region auto filter row

        internal void BuildFilterBoxes()
        {
            var cv = mainView as ColumnView;
            bool show = cv != null && cv.ShowsAutoFilterRow;
            filterPanel.SuspendLayout();
            foreach (TextBox t in filterBoxes) { filterPanel.Controls.Remove(t); t.Dispose(); }
            filterBoxes.Clear();
            if (show)
            {
                foreach (DataGridViewColumn c in grid.Columns)
                {
                    var col = c.Tag as DevExpress.XtraGrid.Columns.GridColumn;
                    var box = new TextBox { Tag = col, BorderStyle = BorderStyle.FixedSingle, Text = cv.GetFilterText(col) };
                    box.TextChanged += (s, e) => cv.SetFilterText(col, box.Text);
                    filterBoxes.Add(box);
                    filterPanel.Controls.Add(box);
                }
                filterPanel.Height = (filterBoxes.Count > 0 ? filterBoxes[0].PreferredHeight : 20) + 2;
            }
            filterPanel.Visible = show;
            filterPanel.ResumeLayout();
            PlaceFilterBoxes();
        }

        void PlaceFilterBoxes()
        {
            if (!filterPanel.Visible) return;
            for (int i = 0; i < filterBoxes.Count && i < grid.Columns.Count; i++)
            {
                Rectangle r = grid.GetColumnDisplayRectangle(i, false);
                TextBox box = filterBoxes[i];
                if (r.Width <= 0) { box.Visible = false; continue; }
                box.Visible = true;
                box.SetBounds(r.Left, 1, r.Width, filterPanel.Height - 2);
            }
        }

        #endregion

        public void BeginInit() => initializing = true;

        public void EndInit()
        {
            initializing = false;
            RefreshView();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && bindingList != null) bindingList.ListChanged -= OnListChanged;
            base.Dispose(disposing);
        }
    }
}
