// Stand-in for DevExpress XtraGrid: GridView, BandedGridView/AdvBandedGridView with bands, and CardView,
// all shown through the GridControl's DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridOptionsView
    {
        internal GridView Owner;
        bool showAutoFilterRow, showPreview;
        public bool ShowAutoFilterRow { get => showAutoFilterRow; set { showAutoFilterRow = value; Owner?.LayoutChanged(); } }
        public bool ShowPreview { get => showPreview; set { showPreview = value; Owner?.LayoutChanged(); } }
        public bool AutoCalcPreviewLineCount { get; set; }
    }

    public class GridOptionsPrint
    {
        public bool PrintDetails { get; set; }
    }

    /// <summary>Appearance of the grid's parts; stored, not applied.</summary>
    public class GridViewAppearances
    {
        public AppearanceObject ColumnFilterButton { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButtonActive { get; } = new AppearanceObject();
        public AppearanceObject DetailTip { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject FilterCloseButton { get; } = new AppearanceObject();
        public AppearanceObject FilterPanel { get; } = new AppearanceObject();
        public AppearanceObject FixedLine { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupButton { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject RowSeparator { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
    }

    public class GridView : ColumnView
    {
        public GridView() { OptionsView = new GridOptionsView { Owner = this }; }

        public GridOptionsView OptionsView { get; }
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();

        public event RowCellCustomDrawEventHandler CustomDrawCell;

        internal override bool ShowsAutoFilterRow => OptionsView.ShowAutoFilterRow;
        internal override bool ShowsPreview => OptionsView.ShowPreview && !string.IsNullOrEmpty(PreviewFieldName);
        internal override void RaiseCustomDraw(RowCellCustomDrawEventArgs e) => CustomDrawCell?.Invoke(this, e);
    }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    using DevExpress.XtraGrid.Views.Grid;

    public class GridBandColumnCollection
    {
        readonly List<GridColumn> items = new List<GridColumn>();
        readonly GridBand band;
        internal GridBandColumnCollection(GridBand band) { this.band = band; }

        internal bool Contains(GridColumn c) => items.Contains(c);

        public void Add(GridColumn column)
        {
            if (column == null || items.Contains(column)) return;
            band.View?.RemoveFromBands(column);
            items.Add(column);
            band.View?.LayoutChanged();
        }

        internal void RemoveInternal(GridColumn column) => items.Remove(column);
    }

    public class GridBand : Component
    {
        bool visible = true;
        string caption = "";

        public GridBand() { Columns = new GridBandColumnCollection(this); }

        internal BandedGridView View { get; set; }
        public string Name { get; set; } = "";
        public string Caption { get => caption; set { caption = value ?? ""; View?.LayoutChanged(); } }
        public bool Visible { get => visible; set { visible = value; View?.LayoutChanged(); } }
        public int Width { get; set; } = 75;
        public GridBandColumnCollection Columns { get; }
    }

    public class GridBandCollection : IEnumerable
    {
        readonly List<GridBand> items = new List<GridBand>();
        readonly BandedGridView view;
        internal GridBandCollection(BandedGridView view) { this.view = view; }

        internal int Count => items.Count;
        public IEnumerator GetEnumerator() => items.ToArray().GetEnumerator();

        /// <summary>
        /// Add is private in this stub, so bands can be added only through AddRange. DevExpress's
        /// GridBandCollection also has a public Add.
        /// </summary>
        void Add(GridBand band)
        {
            if (band != null && !items.Contains(band)) { band.View = view; items.Add(band); view.LayoutChanged(); }
        }

        public void AddRange(GridBand[] bands) { foreach (GridBand b in bands) Add(b); }
    }

    public class BandedGridView : GridView
    {
        public BandedGridView() { Bands = new GridBandCollection(this); }

        public GridBandCollection Bands { get; }

        internal void RemoveFromBands(GridColumn column)
        {
            foreach (GridBand b in Bands) b.Columns.RemoveInternal(column);
        }

        GridBand BandOf(GridColumn c)
        {
            if (c == null) return null;
            foreach (GridBand b in Bands) if (b.Columns.Contains(c)) return b;
            return null;
        }

        internal override int ColumnGroupOrder(GridColumn c)
        {
            GridBand b = BandOf(c);
            if (b == null) return int.MaxValue;
            int i = 0;
            foreach (GridBand x in Bands) { if (x == b) return i; i++; }
            return int.MaxValue;
        }

        internal override string BandCaption(GridColumn c) => Bands.Count == 0 ? null : BandOf(c)?.Caption ?? "";

        /// <summary>Columns of hidden bands are not shown; bands order the columns, then VisibleIndex.</summary>
        internal override bool IsColumnShown(GridColumn c)
        {
            if (!base.IsColumnShown(c)) return false;
            foreach (GridBand b in Bands) if (b.Columns.Contains(c)) return b.Visible;
            return true;
        }
    }

    /// <summary>
    /// This stub adds nothing to BandedGridView. DevExpress's AdvBandedGridView can also arrange a
    /// band's columns on several rows.
    /// </summary>
    public class AdvBandedGridView : BandedGridView
    {
    }
}

namespace DevExpress.XtraGrid.Views.Card
{
    public class CardView : ColumnView
    {
        public CardView() { }
        public CardView(GridControl gridControl) { if (gridControl != null) GridControl = gridControl; }

        public event RowCellCustomDrawEventHandler CustomDrawCardField;

        internal override void RaiseCustomDraw(RowCellCustomDrawEventArgs e) => CustomDrawCardField?.Invoke(this, e);
    }
}
