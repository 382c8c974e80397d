// Stand-in for the IMGLIST ActiveX control (virtualised thumbnail grid): selection by mouse and
// keys, clicks, glyph hits, the wheel, and dragging files out of and into the grid.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using IMGLISTLib;

namespace ImgListOcx
{
    /// <summary>
    /// Mouse events carry flags 4 when the caption was hit, otherwise 32 when Ctrl was held and 0
    /// for a plain click on the picture. DropFile and DragFile carry mode 1 for a copy and 2 for a
    /// move.
    /// </summary>
    public partial class ImgListControl
    {
        private const short FlagCaption = 4;
        private const short FlagControl = 32;
        private const short DropCopy = 1;
        private const short DropMove = 2;
        private const string LocalFormat = "ImgListOcx.LocalCells";

        private int pressedCell = -1;
        private Point pressedAt;
        private bool pendingSingleSelect;

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                case Keys.Up:
                case Keys.Down:
                case Keys.Home:
                case Keys.End:
                case Keys.PageUp:
                case Keys.PageDown:
                    return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left)
            {
                return;
            }
            short part;
            int cell = HitTest(e.Location, out part);
            pressedCell = cell;
            pressedAt = e.Location;
            pendingSingleSelect = false;
            if (cell < 0)
            {
                if (SelectOnly(-1))
                {
                    FireSelectionChanged();
                }
                return;
            }
            short position;
            int userData;
            if (HitGlyph(cell, e.Location, out position, out userData))
            {
                pressedCell = -1;
                Fire(delegate(_DImgListEvents sink) { sink.CellGlyphHit((short)cell, position, userData); });
                return;
            }
            if (ClickSelect(cell))
            {
                FireSelectionChanged();
            }
            short flags = Flags(part);
            Fire(delegate(_DImgListEvents sink) { sink.CellLMouseDown((short)cell, flags); });
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button != MouseButtons.Left || pressedCell < 0)
            {
                return;
            }
            Size drag = SystemInformation.DragSize;
            if (Math.Abs(e.X - pressedAt.X) > drag.Width / 2 || Math.Abs(e.Y - pressedAt.Y) > drag.Height / 2)
            {
                DragSelection();
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            short part;
            int cell = HitTest(e.Location, out part);
            short flags = Flags(part);
            if (e.Button == MouseButtons.Left)
            {
                if (pendingSingleSelect && pressedCell >= 0)
                {
                    if (SelectOnly(pressedCell))
                    {
                        FireSelectionChanged();
                    }
                }
                pendingSingleSelect = false;
                pressedCell = -1;
                if (cell >= 0)
                {
                    Fire(delegate(_DImgListEvents sink) { sink.CellLMouseUp((short)cell, flags); });
                }
            }
            else if (e.Button == MouseButtons.Right && cell >= 0)
            {
                Fire(delegate(_DImgListEvents sink) { sink.CellRMouseUp((short)cell, flags); });
            }
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            short part;
            int cell = HitTest(e.Location, out part);
            if (e.Button == MouseButtons.Left && cell >= 0)
            {
                short flags = Flags(part);
                Fire(delegate(_DImgListEvents sink) { sink.CellLMouseDblClk((short)cell, flags); });
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            ScrollBy(e.Delta > 0 ? (short)4 : (short)5);
            HandledMouseEventArgs handled = e as HandledMouseEventArgs;
            if (handled != null)
            {
                handled.Handled = true;
            }
        }

        /// <summary>
        /// Arrows, Home, End and the page keys move the keyboard's cell and select it (Shift
        /// extends the selection from the anchor, Ctrl only moves); Space adds or removes the
        /// keyboard's cell; Ctrl+A selects every cell.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            int count = CellCount();
            if (count == 0 || e.Handled)
            {
                return;
            }
            int columns = Columns;
            int page = columns * Math.Max(1, areaHeight / PitchY);
            int current = Math.Max(0, Math.Min(focusCell, count - 1));
            int target;
            switch (e.KeyCode)
            {
                case Keys.Left: target = current - 1; break;
                case Keys.Right: target = current + 1; break;
                case Keys.Up: target = current - columns; break;
                case Keys.Down: target = current + columns; break;
                case Keys.Home: target = 0; break;
                case Keys.End: target = count - 1; break;
                case Keys.PageUp: target = current - page; break;
                case Keys.PageDown: target = current + page; break;
                case Keys.Space:
                    lock (sync)
                    {
                        cells[current].Selected = !cells[current].Selected;
                        focusCell = current;
                        anchorCell = current;
                    }
                    Invalidate();
                    FireSelectionChanged();
                    e.Handled = true;
                    return;
                case Keys.A:
                    if (!e.Control)
                    {
                        return;
                    }
                    SelectCell(-1, 1);
                    FireSelectionChanged();
                    e.Handled = true;
                    return;
                default:
                    return;
            }
            target = Math.Max(0, Math.Min(target, count - 1));
            lock (sync)
            {
                focusCell = target;
                if (!e.Control)
                {
                    if (!e.Shift || anchorCell < 0)
                    {
                        anchorCell = target;
                    }
                    int from = Math.Min(anchorCell, target);
                    int to = Math.Max(anchorCell, target);
                    for (int i = 0; i < cells.Count; i++)
                    {
                        cells[i].Selected = i >= from && i <= to;
                    }
                }
            }
            EnsureVisible(target);
            Invalidate();
            if (!e.Control)
            {
                FireSelectionChanged();
            }
            e.Handled = true;
        }

        protected override void OnDragEnter(DragEventArgs e)
        {
            base.OnDragEnter(e);
            e.Effect = DropEffect(e);
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            e.Effect = DropEffect(e);
        }

        /// <summary>
        /// Files dragged in from outside are reported one by one with DropFile, on the cell under
        /// the pointer or -1; cells dragged within the grid report CellLocalDropTarget instead.
        /// </summary>
        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            short part;
            int cell = HitTest(PointToClient(new Point(e.X, e.Y)), out part);
            if (e.Data.GetDataPresent(LocalFormat))
            {
                Fire(delegate(_DImgListEvents sink) { sink.CellLocalDropTarget((short)cell); });
                return;
            }
            string[] files = e.Data.GetData(DataFormats.FileDrop) as string[];
            if (files == null)
            {
                return;
            }
            short mode = e.Effect == DragDropEffects.Move ? DropMove : DropCopy;
            foreach (string file in files)
            {
                FireDropFile(cell, file, mode);
            }
        }

        /// <summary>
        /// Shift moves, otherwise files are copied; a drag that started in this grid moves.
        /// </summary>
        private DragDropEffects DropEffect(DragEventArgs e)
        {
            if (!e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                return DragDropEffects.None;
            }
            DragDropEffects wanted = e.Data.GetDataPresent(LocalFormat) || (e.KeyState & 4) != 0 ? DragDropEffects.Move : DragDropEffects.Copy;
            if ((e.AllowedEffect & wanted) != 0)
            {
                return wanted;
            }
            return e.AllowedEffect & (DragDropEffects.Copy | DragDropEffects.Move);
        }

        /// <summary>
        /// Drags the files of the selected cells; each file taken by the drop target is then
        /// reported with DragFile.
        /// </summary>
        private void DragSelection()
        {
            int cell = pressedCell;
            pressedCell = -1;
            pendingSingleSelect = false;
            lock (sync)
            {
                if (cell >= cells.Count || !cells[cell].Selected)
                {
                    return;
                }
            }
            string[] files = SelectedFiles();
            if (files.Length == 0)
            {
                return;
            }
            DataObject data = new DataObject();
            data.SetData(DataFormats.FileDrop, files);
            data.SetData(LocalFormat, Name);
            DragDropEffects effect = DoDragDrop(data, DragDropEffects.Copy | DragDropEffects.Move);
            // A drop back onto the grid is reported by OnDragDrop as CellLocalDropTarget.
            if ((effect & (DragDropEffects.Copy | DragDropEffects.Move)) == 0 || ClientRectangle.Contains(PointToClient(MousePosition)))
            {
                return;
            }
            short mode = (effect & DragDropEffects.Move) != 0 ? DropMove : DropCopy;
            foreach (string file in files)
            {
                Fire(delegate(_DImgListEvents sink) { sink.DragFile(file, mode); });
            }
        }

        /// <summary>
        /// The files of the selected cells, each asked for with CellFilenameRequest.
        /// </summary>
        private string[] SelectedFiles()
        {
            List<short> selected = new List<short>();
            lock (sync)
            {
                for (int i = 0; i < cells.Count; i++)
                {
                    if (cells[i].Selected)
                    {
                        cells[i].Filename = null;
                        selected.Add((short)i);
                    }
                }
            }
            List<string> files = new List<string>();
            foreach (short cell in selected)
            {
                Fire(delegate(_DImgListEvents sink) { sink.CellFilenameRequest(cell); });
                string name;
                lock (sync)
                {
                    name = cell < cells.Count ? cells[cell].Filename : null;
                }
                if (!string.IsNullOrEmpty(name))
                {
                    files.Add(name);
                }
            }
            return files.ToArray();
        }

        /// <summary>
        /// Selection for a left click: Shift selects from the anchor, Ctrl or moose mode adds or
        /// removes the cell, a plain click selects only the cell (on an already selected cell that
        /// waits for the button to come up, since the click may start a drag). True when the
        /// selection changed.
        /// </summary>
        private bool ClickSelect(int cell)
        {
            Keys modifiers = ModifierKeys;
            bool changed = true;
            lock (sync)
            {
                if ((modifiers & Keys.Shift) != 0 && anchorCell >= 0)
                {
                    bool keep = (modifiers & Keys.Control) != 0;
                    int from = Math.Min(anchorCell, cell);
                    int to = Math.Max(anchorCell, cell);
                    for (int i = 0; i < cells.Count; i++)
                    {
                        cells[i].Selected = (i >= from && i <= to) || (keep && cells[i].Selected);
                    }
                }
                else if ((modifiers & Keys.Control) != 0 || mooseMode)
                {
                    cells[cell].Selected = !cells[cell].Selected;
                    anchorCell = cell;
                }
                else if (cells[cell].Selected)
                {
                    pendingSingleSelect = true;
                    anchorCell = cell;
                    changed = false;
                }
                else
                {
                    for (int i = 0; i < cells.Count; i++)
                    {
                        cells[i].Selected = i == cell;
                    }
                    anchorCell = cell;
                }
                focusCell = cell;
            }
            Invalidate();
            return changed;
        }

        /// <summary>
        /// Selects only the cell (none for -1); true when that changed the selection.
        /// </summary>
        private bool SelectOnly(int cell)
        {
            bool changed = false;
            lock (sync)
            {
                for (int i = 0; i < cells.Count; i++)
                {
                    bool selected = i == cell;
                    if (cells[i].Selected != selected)
                    {
                        cells[i].Selected = selected;
                        changed = true;
                    }
                }
            }
            if (changed)
            {
                Invalidate();
            }
            return changed;
        }

        private bool HitGlyph(int cell, Point point, out short position, out int userData)
        {
            position = 0;
            userData = 0;
            lock (sync)
            {
                Rectangle box = CellBounds(cell);
                Cell target = cells[cell];
                foreach (KeyValuePair<short, Rectangle> place in GlyphPlaces(target, new Rectangle(box.X, box.Y, cellWidth, cellHeight)))
                {
                    if (place.Value.Contains(point))
                    {
                        position = place.Key;
                        userData = glyphs[target.Glyphs[place.Key]].UserData;
                        return true;
                    }
                }
            }
            return false;
        }

        private static short Flags(short part)
        {
            if (part == FlagCaption)
            {
                return FlagCaption;
            }
            return (ModifierKeys & Keys.Control) != 0 ? FlagControl : (short)0;
        }

        private void Fire(Action<_DImgListEvents> raise)
        {
            foreach (_DImgListEvents sink in connectionPoints.Sinks<_DImgListEvents>())
            {
                raise(sink);
            }
        }

        private void FireSelectionChanged()
        {
            Fire(delegate(_DImgListEvents sink) { sink.SelectionChanged(); });
        }

        private void FireScrollTrack()
        {
            int first, last;
            VisibleRange(out first, out last);
            short cell = (short)Math.Min(first, short.MaxValue);
            Fire(delegate(_DImgListEvents sink) { sink.ScrollTrack(cell); });
        }

        private void FireDropFile(int cell, string file, short mode)
        {
            Fire(delegate(_DImgListEvents sink) { sink.DropFile((short)cell, file, mode); });
        }
    }
}
