// Stand-in for DevExpress XtraGrid: BaseView and ColumnView. A ColumnView fills the GridControl's DataGridView
// from the bound list (dotted field paths), keeps the filtered and sorted row order, reports the focused row,
// writes edits back to the records, raises the custom-draw events, turns the auto-filter row into a
// CriteriaOperator and exports to text and Excel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevExpress.Data.Filtering;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;

namespace DevExpress.XtraGrid.Views.Base
{
    /// <summary>
    /// Shows a bound list through a WinForms DataGridView in the manner of XtraGrid views.
    /// ColumnView keeps a list of source indices for the rows that pass the per-column filter
    /// texts, sorted by the clicked column. It answers the grid's CellValueNeeded from the records
    /// by dotted field path and writes CellValuePushed values back to them. It paints band headers
    /// and raises custom draw for each cell. Populate rebuilds columns and rows in one pass and
    /// raises FocusedRowChanged once afterwards, and BuildCriteria turns the filter texts into a
    /// CriteriaOperator.
    /// </summary>
    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int focusedRowHandle) { FocusedRowHandle = focusedRowHandle; }
        public int FocusedRowHandle { get; }
    }

    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(Graphics graphics, Rectangle bounds, AppearanceObject appearance, GridColumn column, object cellValue)
        {
            Graphics = graphics;
            Bounds = bounds;
            Appearance = appearance;
            Column = column;
            CellValue = cellValue;
        }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public bool Handled { get; set; }
    }

    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    /// <summary>The view's filter; Criteria is Nothing when no filter is set.</summary>
    public class ViewFilter
    {
        readonly ColumnView view;
        internal ViewFilter(ColumnView view) { this.view = view; }
        public CriteriaOperator Criteria => view.BuildCriteria();
    }

    public abstract class BaseView : Component, ISupportInitialize
    {
        GridControl gridControl;

        public string Name { get; set; } = "";

        public GridControl GridControl
        {
            get => gridControl;
            set
            {
                gridControl = value;
                if (value != null && !value.ViewCollection.Contains(this)) value.ViewCollection.Add(this);
            }
        }

        internal bool IsShown => gridControl != null && gridControl.MainView == this;
        internal IList List => gridControl?.List;

        public event EventHandler DoubleClick;
        internal void RaiseDoubleClick() => DoubleClick?.Invoke(this, EventArgs.Empty);

        public abstract void ExportToText(string fileName);
        public abstract void ExportToXls(string fileName);

        /// <summary>
        /// Does nothing here; in DevExpress, Assign copies the other view's settings to this one.
        /// </summary>
        public virtual void Assign(BaseView v, bool copyEvents) { }

        public virtual void BeginInit() { }
        public virtual void EndInit() { if (IsShown) gridControl.RefreshView(); }
    }

    public abstract class ColumnView : BaseView
    {
        readonly List<int> rows = new List<int>();        // source indices of the displayed rows
        readonly Dictionary<GridColumn, string> filters = new Dictionary<GridColumn, string>();
        readonly ViewFilter activeFilter;
        GridColumn sortColumn;
        bool sortDescending, populating, pushing;
        int focusedRowHandle = GridControl.InvalidRowHandle;
        bool layoutPending;

        protected ColumnView()
        {
            Columns = new GridColumnCollection(this);
            activeFilter = new ViewFilter(this);
        }

        public GridColumnCollection Columns { get; }
        public ViewFilter ActiveFilter => activeFilter;
        public string PreviewFieldName { get; set; } = "";

        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event CellValueChangedEventHandler CellValueChanged;

        internal virtual bool ShowsAutoFilterRow => false;
        internal virtual bool ShowsPreview => false;
        internal virtual bool IsColumnShown(GridColumn c) => c.VisibleIndex >= 0;
        internal virtual void RaiseCustomDraw(RowCellCustomDrawEventArgs e) { }
        /// <summary>Sorts shown columns before their VisibleIndex (bands order their columns).</summary>
        internal virtual int ColumnGroupOrder(GridColumn c) => 0;
        /// <summary>Caption of the band over a column, or null when the view has no bands.</summary>
        internal virtual string BandCaption(GridColumn c) => null;

        DataGridView Grid => GridControl?.Grid;

        #region rows

        public int RowCount => rows.Count;
        bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < rows.Count;

        public object GetRow(int rowHandle)
        {
            IList list = List;
            if (list == null || !IsValidRowHandle(rowHandle)) return null;
            int i = rows[rowHandle];
            return i < list.Count ? list[i] : null;
        }

        /// <summary>
        /// Internal in this stub, so code outside the assembly cannot read a cell value; DevExpress
        /// exposes GetRowCellValue publicly on ColumnView.
        /// </summary>
        internal object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : DataHelper.GetValue(GetRow(rowHandle), column.FieldName);
        internal string GetRowCellDisplayText(int rowHandle, GridColumn column) => DataHelper.Format(GetRowCellValue(rowHandle, column), null);

        /// <summary>
        /// Internal in this stub, while DevExpress makes FocusedRowHandle a public property of
        /// ColumnView.
        /// </summary>
        internal int FocusedRowHandle
        {
            get => focusedRowHandle;
            set
            {
                DataGridView g = Grid;
                if (IsShown && g != null && IsValidRowHandle(value) && g.Columns.Count > 0)
                {
                    int col = g.CurrentCell != null ? g.CurrentCell.ColumnIndex : FirstVisibleGridColumn(g);
                    if (col >= 0) g.CurrentCell = g.Rows[value].Cells[col];
                }
                else SetFocusedRow(value);
            }
        }

        static int FirstVisibleGridColumn(DataGridView g)
        {
            foreach (DataGridViewColumn c in g.Columns) if (c.Visible) return c.Index;
            return -1;
        }

        void SetFocusedRow(int handle)
        {
            if (handle == focusedRowHandle) return;
            focusedRowHandle = handle;
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(handle));
        }

        /// <summary>Commits the value in the active cell editor to the record.</summary>
        public void CloseEditor()
        {
            DataGridView g = Grid;
            if (!pushing && IsShown && g != null && g.IsCurrentCellInEditMode) g.EndEdit();
        }

        /// <summary>
        /// Only ends the active cell edit, with no row validation; in DevExpress, UpdateCurrentRow
        /// validates the focused row and saves its values to the data source.
        /// </summary>
        public void UpdateCurrentRow() => CloseEditor();

        #endregion

        #region layout

        internal void LayoutChanged()
        {
            if (populating) return;
            if (IsShown) GridControl.RefreshView();
            else layoutPending = true;
        }

        internal List<GridColumn> ShownColumns()
        {
            var v = new List<GridColumn>();
            foreach (GridColumn c in Columns) if (IsColumnShown(c)) v.Add(c);
            v.Sort((a, b) =>
            {
                int ga = ColumnGroupOrder(a), gb = ColumnGroupOrder(b);
                if (ga != gb) return ga.CompareTo(gb);
                return a.VisibleIndex != b.VisibleIndex ? a.VisibleIndex.CompareTo(b.VisibleIndex) : Columns.IndexOf(a).CompareTo(Columns.IndexOf(b));
            });
            return v;
        }

        internal void OnDataSourceChanged()
        {
            focusedRowHandle = GridControl.InvalidRowHandle;
            // a view without columns shows the simple fields of the records, as the grid does on binding
            if (Columns.Count == 0 && List != null)
            {
                populating = true;
                try
                {
                    int i = 0;
                    foreach (string f in DataHelper.GetSimpleFields(List)) Columns.AddField(f).VisibleIndex = i++;
                }
                finally { populating = false; }
            }
        }

        /// <summary>Fills the DataGridView with this view's columns and rows.</summary>
        internal void Populate()
        {
            DataGridView g = Grid;
            if (g == null) return;
            populating = true;
            layoutPending = false;
            try
            {
                g.SuspendLayout();
                g.RowCount = 0;
                g.Columns.Clear();
                Type itemType = DataHelper.GetItemType(List);
                foreach (GridColumn col in ShownColumns())
                {
                    Type t = DataHelper.GetPathType(itemType, col.FieldName);
                    Type bt = t == null ? null : Nullable.GetUnderlyingType(t) ?? t;
                    DataGridViewColumn dc = bt == typeof(bool) ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                    dc.HeaderText = col.GetCaption();
                    dc.Name = string.IsNullOrEmpty(col.Name) ? col.FieldName : col.Name;
                    dc.Width = col.Width;
                    dc.Tag = col;
                    dc.SortMode = DataGridViewColumnSortMode.Programmatic;
                    dc.Resizable = col.OptionsColumn.AllowSize && !col.OptionsColumn.FixedWidth ? DataGridViewTriState.True : DataGridViewTriState.False;
                    if (t != null && DataHelper.IsSimple(t)) dc.ValueType = t;
                    dc.ReadOnly = !DataHelper.CanWrite(itemType, col.FieldName);
                    g.Columns.Add(dc);
                    if (col == sortColumn) dc.HeaderCell.SortGlyphDirection = sortDescending ? SortOrder.Descending : SortOrder.Ascending;
                }
                ApplyStyles(g);
                bool bands = false;
                foreach (DataGridViewColumn dc in g.Columns) if (BandCaption(dc.Tag as GridColumn) != null) bands = true;
                g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                g.ColumnHeadersHeight = (g.Font.Height + 9) * (bands ? 2 : 1);
                BuildRows();
                if (ShowsPreview) { g.RowTemplate.Height = BaseRowHeight(g) + PreviewHeight(g); g.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft; }
                else { g.RowTemplate.Height = BaseRowHeight(g); g.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft; }
                if (g.Columns.Count > 0) g.RowCount = rows.Count;
                g.ResumeLayout();
                int handle = rows.Count > 0 ? (IsValidRowHandle(focusedRowHandle) ? focusedRowHandle : 0) : GridControl.InvalidRowHandle;
                int firstCol = FirstVisibleGridColumn(g);
                if (handle >= 0 && firstCol >= 0) g.CurrentCell = g.Rows[handle].Cells[firstCol];
            }
            finally { populating = false; }
            // one notification for the whole rebuild
            DataGridViewCell cur = g.CurrentCell;
            SetFocusedRow(cur == null ? GridControl.InvalidRowHandle : cur.RowIndex);
            g.Invalidate();
        }

        static int BaseRowHeight(DataGridView g) => g.Font.Height + 9;
        int PreviewHeight(DataGridView g) => g.Font.Height * 2 + 4;

        void ApplyStyles(DataGridView g)
        {
            ViewStyle even = GridControl.Styles.Find("EvenRow"), odd = GridControl.Styles.Find("OddRow");
            g.RowsDefaultCellStyle.BackColor = StyleColor(even);
            g.AlternatingRowsDefaultCellStyle.BackColor = StyleColor(odd);
        }

        static Color StyleColor(ViewStyle s)
        {
            if (s == null || (s.Options & StyleOptions.StyleEnabled) == 0 || (s.Options & StyleOptions.UseBackColor) == 0) return Color.Empty;
            return s.BackColor;
        }

        void BuildRows()
        {
            rows.Clear();
            IList list = List;
            if (list == null) return;
            var active = new List<KeyValuePair<GridColumn, string>>();
            foreach (var kv in filters) if (!string.IsNullOrEmpty(kv.Value) && Columns.IndexOf(kv.Key) >= 0) active.Add(kv);
            for (int i = 0; i < list.Count; i++)
            {
                object rec = list[i];
                bool ok = true;
                foreach (var kv in active)
                    if (!FilterMatches(DataHelper.GetValue(rec, kv.Key.FieldName), kv.Value)) { ok = false; break; }
                if (ok) rows.Add(i);
            }
            if (sortColumn != null && Columns.IndexOf(sortColumn) >= 0)
            {
                var keyed = new List<KeyValuePair<int, object>>();
                foreach (int i in rows) keyed.Add(new KeyValuePair<int, object>(i, DataHelper.GetValue(list[i], sortColumn.FieldName)));
                int sign = sortDescending ? -1 : 1;
                keyed.Sort((a, b) => { int c = DevExpress.XtraTreeList.TreeList.CompareValues(a.Value, b.Value); return c != 0 ? sign * c : a.Key.CompareTo(b.Key); });
                rows.Clear();
                foreach (var kv in keyed) rows.Add(kv.Key);
            }
        }

        #endregion

        #region filter

        internal string GetFilterText(GridColumn col) => col != null && filters.TryGetValue(col, out string s) ? s : "";

        internal void SetFilterText(GridColumn col, string text)
        {
            if (col == null) return;
            filters[col] = text ?? "";
            DataGridView g = Grid;
            if (!IsShown || g == null) return;
            BuildRows();
            g.RowCount = 0;
            if (g.Columns.Count > 0) g.RowCount = rows.Count;
            if (rows.Count > 0) { focusedRowHandle = GridControl.InvalidRowHandle; FocusedRowHandle = 0; }
            else SetFocusedRow(GridControl.InvalidRowHandle);
            g.Invalidate();
        }

        Type FieldType(GridColumn col) => DataHelper.GetPathType(DataHelper.GetItemType(List), col.FieldName);

        /// <summary>Text filters match the start of the cell text; other values must equal the typed value.</summary>
        bool FilterMatches(object value, string filter)
        {
            if (value is string s) return s.StartsWith(filter, StringComparison.CurrentCultureIgnoreCase);
            if (value == null) return false;
            if (!(value is IFormattable) && !(value is bool)) return Convert.ToString(value).StartsWith(filter, StringComparison.CurrentCultureIgnoreCase);
            try
            {
                object typed = DataHelper.Convert(filter, value.GetType());
                if (value is DateTime d && typed is DateTime td && td.TimeOfDay == TimeSpan.Zero) return d.Date == td.Date;
                return Equals(value, typed);
            }
            catch (Exception) { return Convert.ToString(value).StartsWith(filter, StringComparison.CurrentCultureIgnoreCase); }
        }

        internal CriteriaOperator BuildCriteria()
        {
            var ops = new List<CriteriaOperator>();
            foreach (GridColumn col in Columns)
            {
                string text = GetFilterText(col);
                if (string.IsNullOrEmpty(text)) continue;
                Type t = FieldType(col);
                Type bt = t == null ? typeof(string) : Nullable.GetUnderlyingType(t) ?? t;
                CriteriaOperator op = null;
                if (bt != typeof(string))
                {
                    try { op = new BinaryOperator(col.FieldName, DataHelper.Convert(text, bt), BinaryOperatorType.Equal); }
                    catch (Exception) { op = null; }
                }
                if (op is null) op = new BinaryOperator(col.FieldName, text + "%", BinaryOperatorType.Like);
                ops.Add(op);
            }
            if (ops.Count == 0) return null;
            if (ops.Count == 1) return ops[0];
            return new GroupOperator(GroupOperatorType.And, ops.ToArray());
        }

        #endregion

        #region DataGridView events

        internal void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
        {
            var col = Grid.Columns[e.ColumnIndex].Tag as GridColumn;
            e.Value = GetRowCellValue(e.RowIndex, col);
        }

        internal void OnCellValuePushed(DataGridViewCellValueEventArgs e)
        {
            var col = Grid.Columns[e.ColumnIndex].Tag as GridColumn;
            object rec = GetRow(e.RowIndex);
            if (rec == null || col == null) return;
            pushing = true;
            try
            {
                DataHelper.SetValue(rec, col.FieldName, e.Value);
                CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex));
            }
            catch (Exception ex) { MessageBox.Show(ex.Message, "Invalid value", MessageBoxButtons.OK, MessageBoxIcon.Warning); }
            finally { pushing = false; }
        }

        internal void OnCurrentCellChanged()
        {
            if (populating) return;
            DataGridViewCell c = Grid.CurrentCell;
            // the DataGridView drops its current cell for a moment when it rebinds; a view with rows keeps its focus
            if (c == null && rows.Count > 0) return;
            SetFocusedRow(c == null ? GridControl.InvalidRowHandle : c.RowIndex);
        }

        internal void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex == -1 && e.ColumnIndex >= 0) { PaintBandHeader(e); return; }
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var col = Grid.Columns[e.ColumnIndex].Tag as GridColumn;
            Rectangle bounds = e.CellBounds;
            if (ShowsPreview) bounds.Height = BaseRowHeight(Grid);
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0 || Grid.Rows[e.RowIndex].Selected;
            var app = new AppearanceObject
            {
                Font = e.CellStyle.Font,
                ForeColor = selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor,
                BackColor = selected ? e.CellStyle.SelectionBackColor : e.CellStyle.BackColor,
            };
            object value = GetRowCellValue(e.RowIndex, col);
            var args = new RowCellCustomDrawEventArgs(e.Graphics, bounds, app, col, value);
            Region clip = e.Graphics.Clip;
            e.Graphics.SetClip(e.CellBounds);
            using (var back = new SolidBrush(app.BackColor)) e.Graphics.FillRectangle(back, e.CellBounds);
            RaiseCustomDraw(args);
            if (args.Handled)
            {
                e.Paint(e.CellBounds, DataGridViewPaintParts.Border);
                e.Handled = true;
            }
            e.Graphics.Clip = clip;
        }

        /// <summary>Column headers of a banded view: the band caption above, spanning the band's columns.</summary>
        void PaintBandHeader(DataGridViewCellPaintingEventArgs e)
        {
            DataGridView g = Grid;
            string band = BandCaption(g.Columns[e.ColumnIndex].Tag as GridColumn);
            if (band == null) return;
            Rectangle cell = e.CellBounds;
            int half = cell.Height / 2;
            e.PaintBackground(cell, false);
            var lower = new Rectangle(cell.Left, cell.Top + half, cell.Width, cell.Height - half);
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), g.ColumnHeadersDefaultCellStyle.Font ?? g.Font, Rectangle.Inflate(lower, -3, 0),
                SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine);
            // the band's span: neighbouring columns of the same band
            int first = e.ColumnIndex, last = e.ColumnIndex;
            while (first > 0 && BandCaption(g.Columns[first - 1].Tag as GridColumn) == band) first--;
            while (last < g.Columns.Count - 1 && BandCaption(g.Columns[last + 1].Tag as GridColumn) == band) last++;
            int left = cell.Left, right = cell.Right;
            for (int i = e.ColumnIndex - 1; i >= first; i--) left -= g.Columns[i].Width;
            for (int i = e.ColumnIndex + 1; i <= last; i++) right += g.Columns[i].Width;
            var upper = new Rectangle(left, cell.Top, right - left, half);
            Region clip = e.Graphics.Clip;
            e.Graphics.SetClip(cell);
            e.Graphics.FillRectangle(SystemBrushes.Control, new Rectangle(cell.Left, cell.Top, cell.Width, half));
            TextRenderer.DrawText(e.Graphics, band, g.ColumnHeadersDefaultCellStyle.Font ?? g.Font, upper, SystemColors.ControlText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine);
            e.Graphics.DrawLine(SystemPens.ControlDark, cell.Left, cell.Top + half, cell.Right, cell.Top + half);
            if (e.ColumnIndex == last) e.Graphics.DrawLine(SystemPens.ControlDark, cell.Right - 1, cell.Top, cell.Right - 1, cell.Top + half);
            e.Graphics.Clip = clip;
            e.Handled = true;
        }

        internal void OnCurrentCellDirty()
        {
            DataGridView g = Grid;
            if (g.IsCurrentCellDirty && g.CurrentCell is DataGridViewCheckBoxCell) g.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        internal void OnRowPostPaint(DataGridViewRowPostPaintEventArgs e)
        {
            if (!ShowsPreview || string.IsNullOrEmpty(PreviewFieldName)) return;
            DataGridView g = Grid;
            int top = e.RowBounds.Top + BaseRowHeight(g);
            var r = new Rectangle(e.RowBounds.Left + (g.RowHeadersVisible ? g.RowHeadersWidth : 0) + 8, top,
                                  e.RowBounds.Width - (g.RowHeadersVisible ? g.RowHeadersWidth : 0) - 8, e.RowBounds.Bottom - top - 1);
            string text = DataHelper.Format(DataHelper.GetValue(GetRow(e.RowIndex), PreviewFieldName), null);
            TextRenderer.DrawText(e.Graphics, text, g.Font, r, Color.SteelBlue, TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }

        internal void OnColumnHeaderClick(DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left || e.ColumnIndex < 0) return;
            var col = Grid.Columns[e.ColumnIndex].Tag as GridColumn;
            if (col == null) return;
            if (sortColumn == col) sortDescending = !sortDescending;
            else { sortColumn = col; sortDescending = false; }
            GridControl.RefreshView();
        }

        internal void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            if (populating) return;
            if (e.Column.Tag is GridColumn col) { populating = true; col.Width = e.Column.Width; populating = false; }
        }

        #endregion

        #region export

        List<string[]> ExportTable(out List<GridColumn> cols)
        {
            cols = ShownColumns();
            var table = new List<string[]>();
            if (!IsShown) BuildRows();
            for (int r = 0; r < rows.Count; r++)
            {
                var line = new string[cols.Count];
                for (int c = 0; c < cols.Count; c++) line[c] = GetRowCellDisplayText(r, cols[c]);
                table.Add(line);
            }
            return table;
        }

        public override void ExportToText(string fileName)
        {
            List<string[]> table = ExportTable(out List<GridColumn> cols);
            var sb = new StringBuilder();
            var head = new string[cols.Count];
            for (int c = 0; c < cols.Count; c++) head[c] = cols[c].GetCaption();
            sb.Append(string.Join("\t", head)).Append("\r\n");
            foreach (string[] line in table)
            {
                for (int c = 0; c < line.Length; c++) line[c] = (line[c] ?? "").Replace("\t", " ").Replace("\r", " ").Replace("\n", " ");
                sb.Append(string.Join("\t", line)).Append("\r\n");
            }
            File.WriteAllText(fileName, sb.ToString(), Encoding.UTF8);
        }

        /// <summary>Writes an Excel workbook (SpreadsheetML 2003): a header row of captions, then the rows.</summary>
        public override void ExportToXls(string fileName)
        {
            // The output is SpreadsheetML XML even when the file name ends in .xls, unlike
            // DevExpress, whose ExportToXls writes a binary Excel 97-2003 workbook.
            List<string[]> table = ExportTable(out List<GridColumn> cols);
            var sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"utf-8\"?>\r\n<?mso-application progid=\"Excel.Sheet\"?>\r\n");
            sb.Append("<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">\r\n");
            sb.Append("<Styles><Style ss:ID=\"h\"><Font ss:Bold=\"1\"/></Style></Styles>\r\n");
            sb.Append("<Worksheet ss:Name=\"").Append(Xml(string.IsNullOrEmpty(Name) ? "Sheet1" : Name)).Append("\"><Table>\r\n<Row>");
            foreach (GridColumn c in cols) sb.Append("<Cell ss:StyleID=\"h\"><Data ss:Type=\"String\">").Append(Xml(c.GetCaption())).Append("</Data></Cell>");
            sb.Append("</Row>\r\n");
            for (int r = 0; r < table.Count; r++)
            {
                sb.Append("<Row>");
                for (int c = 0; c < cols.Count; c++)
                {
                    object v = GetRowCellValue(r, cols[c]);
                    bool number = v != null && (v is int || v is long || v is short || v is double || v is float || v is decimal || v is byte);
                    sb.Append("<Cell><Data ss:Type=\"").Append(number ? "Number" : "String").Append("\">")
                      .Append(Xml(number ? Convert.ToString(v, CultureInfo.InvariantCulture) : table[r][c])).Append("</Data></Cell>");
                }
                sb.Append("</Row>\r\n");
            }
            sb.Append("</Table></Worksheet>\r\n</Workbook>\r\n");
            File.WriteAllText(fileName, sb.ToString(), new UTF8Encoding(false));
        }

        static string Xml(string s) => System.Security.SecurityElement.Escape(s ?? "");

        #endregion

        /// <summary>
        /// Carries over only each column's field name, caption, visible index and width, plus
        /// PreviewFieldName, and ignores copyEvents, so no handlers are copied; DevExpress copies
        /// the view's settings and, when copyEvents is true, its event handlers too.
        /// </summary>
        public override void Assign(BaseView v, bool copyEvents)
        {
            if (!(v is ColumnView cv) || cv == this) return;
            populating = true;
            try
            {
                Columns.Clear();
                foreach (GridColumn c in cv.Columns)
                {
                    GridColumn n = Columns.AddField(c.FieldName);
                    n.Caption = c.Caption;
                    n.VisibleIndex = c.VisibleIndex;
                    n.Width = c.Width;
                }
                PreviewFieldName = cv.PreviewFieldName;
            }
            finally { populating = false; }
            LayoutChanged();
        }

        public override void EndInit()
        {
            if (layoutPending && IsShown) GridControl.RefreshView();
            base.EndInit();
        }
    }
}
