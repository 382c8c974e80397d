// Stand-in for DevExpress XtraPrinting: PrintableComponentLink prints a TreeList (its rows as shown, indented
// by level) or a GridControl (caption row and rows of the main view) through a PrintingSystem.
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraTreeList;

namespace DevExpress.XtraPrinting
{
    public class PrintableComponentLink
    {
        public PrintableComponentLink(PrintingSystem ps) { PrintingSystem = ps; }

        PrintingSystem PrintingSystem { get; }
        public object Component { get; set; }

        public void CreateDocument()
        {
            PrintingSystem ps = PrintingSystem;
            ps.Begin();
            BrickGraphics g = ps.Graph;
            g.PageUnit = GraphicsUnit.Document;
            g.BackColor = Color.Transparent;
            g.BorderColor = Color.Transparent;
            g.StringFormat = new BrickStringFormat(StringAlignment.Near, StringAlignment.Center);
            float width = g.ClientPageSize.Width;
            if (Component is TreeList tree) PrintRows(g, tree.GetPrintRows(out string[] captions), captions, width, tree.OptionsView.ShowColumns);
            else if (Component is GridControl grid && grid.MainView is ColumnView view) PrintGrid(g, view, width);
            ps.End();
        }

        static void PrintRows(BrickGraphics g, List<KeyValuePair<int, string[]>> rows, string[] captions, float width, bool showCaptions)
        {
            var font = new Font("Arial", 9);
            var bold = new Font("Arial", 9, FontStyle.Bold);
            g.Font = font;
            float lineH = g.MeasureString("Xg").Height + 6f;
            float indent = 60f;
            int cols = captions.Length;
            float firstW = cols > 1 ? width * 0.5f : width, otherW = cols > 1 ? (width - firstW) / (cols - 1) : 0;
            if (showCaptions && cols > 0)
            {
                g.Modifier = BrickModifier.InnerPageHeader;
                g.Font = bold;
                for (int c = 0; c < cols; c++)
                    g.DrawString(captions[c] ?? "", Color.Black, new RectangleF(c == 0 ? 0 : firstW + (c - 1) * otherW, 0, c == 0 ? firstW : otherW, lineH), BorderSide.Bottom);
                g.Font = font;
            }
            g.Modifier = BrickModifier.Detail;
            float y = 0;
            foreach (var row in rows)
            {
                float x0 = row.Key * indent;
                for (int c = 0; c < row.Value.Length; c++)
                {
                    RectangleF r = c == 0 ? new RectangleF(x0, y, Math.Max(10f, firstW - x0), lineH) : new RectangleF(firstW + (c - 1) * otherW, y, otherW, lineH);
                    g.DrawString(row.Value[c] ?? "", Color.Black, r, BorderSide.None);
                }
                y += lineH;
            }
        }

        static void PrintGrid(BrickGraphics g, ColumnView view, float width)
        {
            List<GridColumn> cols = view.ShownColumns();
            if (cols.Count == 0) return;
            var captions = new string[cols.Count];
            for (int c = 0; c < cols.Count; c++) captions[c] = cols[c].GetCaption();
            var font = new Font("Arial", 8);
            g.Font = font;
            float lineH = g.MeasureString("Xg").Height + 6f;
            float total = 0;
            foreach (GridColumn c in cols) total += c.Width;
            var xs = new float[cols.Count + 1];
            for (int c = 0; c < cols.Count; c++) xs[c + 1] = xs[c] + width * cols[c].Width / total;
            g.Modifier = BrickModifier.InnerPageHeader;
            g.Font = new Font("Arial", 8, FontStyle.Bold);
            g.BackColor = Color.Gainsboro;
            g.BorderColor = Color.Gray;
            for (int c = 0; c < cols.Count; c++) g.DrawString(captions[c], Color.Black, new RectangleF(xs[c], 0, xs[c + 1] - xs[c], lineH), BorderSide.All);
            g.Modifier = BrickModifier.Detail;
            g.Font = font;
            g.BackColor = Color.Transparent;
            float y = 0;
            for (int r = 0; r < view.RowCount; r++, y += lineH)
                for (int c = 0; c < cols.Count; c++)
                    g.DrawString(view.GetRowCellDisplayText(r, cols[c]), Color.Black, new RectangleF(xs[c], y, xs[c + 1] - xs[c], lineH), BorderSide.All);
        }

        public void ShowPreview()
        {
            if (PrintingSystem.Pages.Count == 0) CreateDocument();
            PrintingSystem.ShowPreview();
        }
    }
}
