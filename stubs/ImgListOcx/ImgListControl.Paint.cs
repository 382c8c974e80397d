// Stand-in for the IMGLIST ActiveX control (virtualised thumbnail grid): layout, scrolling,
// drawing of the cells and the CellRequest events for empty cells that come into view.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using IMGLISTLib;

namespace ImgListOcx
{
    public partial class ImgListControl
    {
        private const int SlideMount = 6;
        private static readonly Color SlideMountColor = Color.FromArgb(204, 204, 198);
        private static readonly string[] LineBreaks = { "\r\n", "\r", "\n" };

        private readonly VScrollBar scrollBar = new VScrollBar();
        private Font captionFontObject;
        private volatile int captionLineHeight;
        private volatile int scrollTop;
        private volatile int areaWidth = 1;
        private volatile int areaHeight = 1;

        private void InitScrolling()
        {
            scrollBar.Dock = DockStyle.Right;
            scrollBar.Minimum = 0;
            scrollBar.Maximum = 0;
            scrollBar.ValueChanged += ScrollBarValueChanged;
            Controls.Add(scrollBar);
        }

        private int CaptionHeight
        {
            get { return captionLines > 0 ? captionLines * captionLineHeight + 2 : 0; }
        }

        private int PitchX
        {
            get { return cellWidth + cellSpacing; }
        }

        private int PitchY
        {
            get { return cellHeight + CaptionHeight + cellSpacing; }
        }

        private int Columns
        {
            get { return Math.Max(1, (areaWidth - cellSpacing) / PitchX); }
        }

        /// <summary>
        /// True while the grid, or the window hosting it, has the keyboard focus.
        /// </summary>
        private bool HasKeyboard
        {
            get { return Focused || (Parent != null && Parent.Focused); }
        }

        private int StepSize
        {
            get { return scrollIncrement > 0 ? scrollIncrement : PitchY; }
        }

        private int MaxScrollTop
        {
            get
            {
                int rows = (CellCount() + Columns - 1) / Columns;
                return Math.Max(0, rows * PitchY + cellSpacing - areaHeight);
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateLayout();
        }

        /// <summary>
        /// Fits the scroll bar to the number of rows the cells now take.
        /// </summary>
        private void UpdateLayout()
        {
            areaWidth = Math.Max(1, ClientSize.Width - scrollBar.Width);
            areaHeight = Math.Max(1, ClientSize.Height);
            int maxTop = MaxScrollTop;
            scrollBar.Maximum = maxTop + areaHeight - 1;
            scrollBar.LargeChange = areaHeight;
            scrollBar.SmallChange = StepSize;
            scrollBar.Enabled = maxTop > 0;
            ScrollTo(scrollTop, false);
        }

        /// <summary>
        /// Scrolls to the pixel row top; track raises ScrollTrack when the view moved.
        /// </summary>
        private void ScrollTo(int top, bool track)
        {
            top = Math.Max(0, Math.Min(top, MaxScrollTop));
            bool moved = top != scrollTop;
            scrollTop = top;
            if (scrollBar.Value != top && top <= scrollBar.Maximum)
            {
                scrollBar.Value = top;
            }
            if (moved)
            {
                Invalidate();
                if (track)
                {
                    FireScrollTrack();
                }
            }
        }

        private void ScrollBarValueChanged(object sender, EventArgs e)
        {
            if (scrollBar.Value != scrollTop)
            {
                ScrollTo(scrollBar.Value, true);
            }
        }

        private void ScrollBy(short mode)
        {
            UpdateLayout();
            switch (mode)
            {
                case 0: ScrollTo(0, true); break;
                case 1: ScrollTo(MaxScrollTop, true); break;
                case 2: ScrollTo(scrollTop - Math.Max(PitchY, areaHeight - PitchY), true); break;
                case 3: ScrollTo(scrollTop + Math.Max(PitchY, areaHeight - PitchY), true); break;
                case 4: ScrollTo(scrollTop - StepSize, true); break;
                case 5: ScrollTo(scrollTop + StepSize, true); break;
            }
        }

        /// <summary>
        /// Puts the cell's row at the top unless the whole cell is already in view.
        /// </summary>
        private void ShowCell(int cell)
        {
            int top = cellSpacing + (cell / Columns) * PitchY;
            if (top < scrollTop || top + PitchY - cellSpacing > scrollTop + areaHeight)
            {
                ScrollTo(top - cellSpacing, true);
            }
            Invalidate();
        }

        /// <summary>
        /// Scrolls by as little as brings the whole cell into view.
        /// </summary>
        private void EnsureVisible(int cell)
        {
            int top = cellSpacing + (cell / Columns) * PitchY;
            int bottom = top + PitchY - cellSpacing;
            if (top < scrollTop)
            {
                ScrollTo(top - cellSpacing, true);
            }
            else if (bottom > scrollTop + areaHeight)
            {
                ScrollTo(bottom + cellSpacing - areaHeight, true);
            }
        }

        /// <summary>
        /// The first and last cell of the rows in view (the last may be past the last cell).
        /// </summary>
        private void VisibleRange(out int first, out int last)
        {
            int columns = Columns;
            int pitch = PitchY;
            int top = scrollTop;
            int firstRow = Math.Max(0, top / pitch);
            int lastRow = Math.Max(0, (top + areaHeight - 1 - cellSpacing) / pitch);
            first = firstRow * columns;
            last = (lastRow + 1) * columns - 1;
        }

        /// <summary>
        /// The cell's box, picture above caption, in client coordinates.
        /// </summary>
        private Rectangle CellBounds(int cell)
        {
            int columns = Columns;
            int x = cellSpacing + (cell % columns) * PitchX;
            int y = cellSpacing + (cell / columns) * PitchY - scrollTop;
            return new Rectangle(x, y, cellWidth, cellHeight + CaptionHeight);
        }

        /// <summary>
        /// The cell under a client point, or -1; part is 0 for the picture and 4 for the caption.
        /// </summary>
        private int HitTest(Point point, out short part)
        {
            part = 0;
            if (point.X < cellSpacing || point.X >= areaWidth)
            {
                return -1;
            }
            int column = (point.X - cellSpacing) / PitchX;
            int row = (point.Y + scrollTop - cellSpacing) / PitchY;
            if (column >= Columns || point.Y + scrollTop < cellSpacing)
            {
                return -1;
            }
            int cell = row * Columns + column;
            if (cell >= CellCount())
            {
                return -1;
            }
            Rectangle box = CellBounds(cell);
            if (!box.Contains(point))
            {
                return -1;
            }
            if (point.Y >= box.Top + cellHeight)
            {
                part = 4;
            }
            return cell;
        }

        /// <summary>
        /// Where each of the cell's glyphs is drawn: along the bottom of the picture, left to
        /// right in order of position. Called with the lock held.
        /// </summary>
        private List<KeyValuePair<short, Rectangle>> GlyphPlaces(Cell cell, Rectangle picture)
        {
            List<KeyValuePair<short, Rectangle>> places = new List<KeyValuePair<short, Rectangle>>();
            int x = picture.Left + 2;
            foreach (KeyValuePair<short, short> shown in cell.Glyphs)
            {
                Glyph glyph;
                if (!glyphs.TryGetValue(shown.Value, out glyph))
                {
                    continue;
                }
                Size size = glyph.Image.Size;
                places.Add(new KeyValuePair<short, Rectangle>(shown.Key, new Rectangle(x, picture.Bottom - size.Height - 2, size.Width, size.Height)));
                x += size.Width + 1;
            }
            return places;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            using (SolidBrush back = new SolidBrush(BackColor))
            {
                g.FillRectangle(back, e.ClipRectangle);
            }
            List<short> wanted = new List<short>();
            int first, last;
            VisibleRange(out first, out last);
            lock (sync)
            {
                last = Math.Min(last, cells.Count - 1);
                for (int i = first; i <= last; i++)
                {
                    Rectangle box = CellBounds(i);
                    if (box.IntersectsWith(e.ClipRectangle))
                    {
                        DrawCell(g, i, cells[i], box);
                    }
                    Cell cell = cells[i];
                    if (cell.Image == null && !cell.Requested && enableCellRequests && box.Bottom > 0 && box.Top < areaHeight)
                    {
                        cell.Requested = true;
                        wanted.Add((short)i);
                    }
                }
            }
            base.OnPaint(e);
            if (asynchCellRequests)
            {
                PostCellRequests(wanted);
            }
            else
            {
                FireCellRequests(wanted);
            }
        }

        private void DrawCell(Graphics g, int index, Cell cell, Rectangle box)
        {
            Rectangle picture = new Rectangle(box.X, box.Y, cellWidth, cellHeight);
            Rectangle caption = new Rectangle(box.X, picture.Bottom, cellWidth, CaptionHeight);
            int inset = 0;
            switch (displayStyle)
            {
                case 1:
                    using (SolidBrush fill = new SolidBrush(cell.Selected ? selectColor : ControlPaint.Light(BackColor)))
                    {
                        g.FillRectangle(fill, box);
                    }
                    ControlPaint.DrawBorder3D(g, Rectangle.Inflate(box, 1, 1), Border3DStyle.Raised);
                    inset = 2;
                    break;
                case 2:
                    using (SolidBrush fill = new SolidBrush(cell.Selected ? selectColor : SlideMountColor))
                    {
                        g.FillRectangle(fill, picture);
                    }
                    if (cell.Selected)
                    {
                        using (SolidBrush fill = new SolidBrush(selectColor))
                        {
                            g.FillRectangle(fill, caption);
                        }
                    }
                    g.DrawRectangle(SystemPens.ControlDark, picture.X, picture.Y, picture.Width - 1, picture.Height - 1);
                    inset = SlideMount;
                    break;
                default:
                    if (cell.Selected)
                    {
                        using (SolidBrush fill = new SolidBrush(selectColor))
                        {
                            g.FillRectangle(fill, box);
                        }
                        using (Pen frame = new Pen(selectColor, 2))
                        {
                            g.DrawRectangle(frame, Rectangle.Inflate(box, 1, 1));
                        }
                    }
                    break;
            }

            if (cell.Image != null)
            {
                Rectangle fit = Fit(cell.Image.Size, Rectangle.Inflate(picture, -inset, -inset));
                g.DrawImage(cell.Image, fit);
                if (displayStyle == 2)
                {
                    g.DrawRectangle(Pens.Black, fit.X - 1, fit.Y - 1, fit.Width + 1, fit.Height + 1);
                }
            }

            foreach (KeyValuePair<short, Rectangle> place in GlyphPlaces(cell, picture))
            {
                g.DrawImage(glyphs[cell.Glyphs[place.Key]].Image, place.Value);
            }

            if (caption.Height > 0)
            {
                DrawCaption(g, cell, caption);
            }

            if (index == focusCell && HasKeyboard)
            {
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(box, 1, 1));
            }
        }

        /// <summary>
        /// The first CaptionLines lines of the caption, centred, on the cell's text background
        /// colour when it has one.
        /// </summary>
        private void DrawCaption(Graphics g, Cell cell, Rectangle caption)
        {
            if (cell.TextBackground != 0)
            {
                using (SolidBrush fill = new SolidBrush(ColorTranslator.FromOle(cell.TextBackground)))
                {
                    g.FillRectangle(fill, caption);
                }
            }
            string[] lines = cell.Caption.Split(LineBreaks, StringSplitOptions.None);
            int lineHeight = captionLineHeight;
            using (StringFormat format = new StringFormat(StringFormatFlags.NoWrap))
            using (SolidBrush text = new SolidBrush(ForeColor))
            {
                format.Alignment = StringAlignment.Center;
                format.Trimming = StringTrimming.EllipsisCharacter;
                for (int i = 0; i < captionLines && i < lines.Length; i++)
                {
                    RectangleF line = new RectangleF(caption.X, caption.Y + 1 + i * lineHeight, caption.Width, lineHeight);
                    g.DrawString(lines[i], captionFontObject, text, line, format);
                }
            }
        }

        /// <summary>
        /// The image's rectangle centred in area, shrunk to fit but never enlarged.
        /// </summary>
        private static Rectangle Fit(Size image, Rectangle area)
        {
            double scale = Math.Min(1.0, Math.Min((double)area.Width / image.Width, (double)area.Height / image.Height));
            int width = Math.Max(1, (int)(image.Width * scale));
            int height = Math.Max(1, (int)(image.Height * scale));
            return new Rectangle(area.X + (area.Width - width) / 2, area.Y + (area.Height - height) / 2, width, height);
        }

        private void FireCellRequests(List<short> wanted)
        {
            foreach (short cell in wanted)
            {
                Fire(delegate(_DImgListEvents sink) { sink.CellRequest(cell); });
            }
        }

        /// <summary>
        /// Raises the requests later from the message queue; without a window they are forgotten
        /// so the cells are asked for again once they are painted.
        /// </summary>
        private void PostCellRequests(List<short> wanted)
        {
            if (wanted.Count == 0)
            {
                return;
            }
            if (IsHandleCreated)
            {
                try
                {
                    BeginInvoke(new MethodInvoker(delegate { FireCellRequests(wanted); }));
                    return;
                }
                catch (InvalidOperationException)
                {
                }
            }
            lock (sync)
            {
                foreach (short cell in wanted)
                {
                    if (cell < cells.Count)
                    {
                        cells[cell].Requested = false;
                    }
                }
            }
        }
    }
}
