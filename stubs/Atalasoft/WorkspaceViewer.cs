// Stand-in for Atalasoft DotImage: the WorkspaceViewer control (a WinForms control that shows an
// image with automatic or fixed zoom, centring, scroll-bar and hand panning, a magnifier glass
// while the left button is held, pixel-coordinate mouse events and display colour management) and
// the Thumbnail item. Soft-proofing converts image -> output profile -> display profile in two
// Little CMS transforms rather than one proofing transform.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;
using Atalasoft.Imaging.ColorManagement;
using Atalasoft.Imaging.ImageProcessing;
using InterpolationMode = System.Drawing.Drawing2D.InterpolationMode;

namespace Atalasoft.Imaging.WinControls
{
    public enum AutoZoomMode { None = 0, BestFit = 1, ShrinkOnly = 2, FitToWidth = 3, FitToHeight = 4, BestFitShrinkOnly = 5 }
    public enum AntialiasDisplayMode { None = 0, ReductionOnly = 1, ScaleToGray = 2, Always = 3 }
    public enum MouseToolType { None = 0, Pan = 1, Panner = 1, Magnifier = 2, ZoomIn = 3, ZoomOut = 4, Selection = 5 }
    public enum ResolutionScaleMode { None = 0, ViewResolution = 1, ImageResolution = 2 }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Magnifier
    {
        internal Magnifier() { Size = new Size(100, 100); Zoom = 2; BackColor = Color.White; BorderColor = Color.Black; BorderWidth = 1; }
        public Size Size { get; set; }
        public double Zoom { get; set; }
        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
        public int BorderWidth { get; set; }
    }

    /// <summary>A rubber-band selection rectangle in image coordinates.</summary>
    public class RubberbandSelection
    {
        public Rectangle Rectangle { get; set; }
        public bool Visible { get; set; }
    }

    public class WorkspaceViewer : ScrollableControl
    {
        private readonly Workspace _workspace = new Workspace();
        private AutoZoomMode _autoZoom = AutoZoomMode.None;
        private double _zoom = 1.0;
        private bool _centered;
        private Bitmap _display;               // colour-managed copy of the image for painting
        private Point _dragStart, _scrollStart;
        private bool _panning, _magnifying;
        private Point _mouse;

        public WorkspaceViewer()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint |
                     ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            Magnifier = new Magnifier();
            AntialiasDisplay = AntialiasDisplayMode.ReductionOnly;
            AutoUpdate = true;
            RenderingIntent = RenderingIntent.Perceptual;
            BackColor = SystemColors.AppWorkspace;
            _workspace.AutoDispose = false;
            _workspace.ImageChanged += (s, e) => ImageWasChanged();
        }

        public event MouseEventHandler MouseMovePixel;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Workspace Workspace { get { return _workspace; } }

        [DefaultValue(null)]
        public AtalaImage Image
        {
            get { return _workspace.Image; }
            set { _workspace.Image = value; }
        }

        public AutoZoomMode AutoZoom { get { return _autoZoom; } set { _autoZoom = value; LayoutImage(); } }

        /// <summary>The display scale (1 = one image pixel per screen pixel); setting it turns AutoZoom off.</summary>
        public double Zoom
        {
            get { return EffectiveZoom(); }
            set { if (value > 0) { _zoom = value; _autoZoom = AutoZoomMode.None; LayoutImage(); } }
        }

        public bool Centered { get { return _centered; } set { _centered = value; Invalidate(); } }
        public AntialiasDisplayMode AntialiasDisplay { get; set; }
        public ResolutionScaleMode ResolutionScaleMode { get; set; }
        /// <summary>
        /// Only Panner and Magnifier do anything with the left button in this stub. ZoomIn, ZoomOut
        /// and Selection are stored, but no code handles them, so clicking with those tools does
        /// nothing. In DotImage's viewer, those tools zoom the view or draw a rubber-band
        /// selection.
        /// </summary>
        public MouseToolType MouseTool { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Magnifier Magnifier { get; private set; }

        [DefaultValue(null)]
        public RubberbandSelection Selection { get; set; }

        public bool SmoothScroll { get; set; }

        /// <summary>Kept for callers; a changed image is always invalidated here.</summary>
        public bool AutoUpdate { get; set; }

        /// <summary>Commands run on the calling thread here; the flag is kept for callers.</summary>
        public bool Asynchronous { get; set; }

        private bool _colorManage;
        private ColorProfile _displayProfile, _outputProfile;
        private RenderingIntent _intent;
        public bool ColorManage { get { return _colorManage; } set { _colorManage = value; ResetDisplay(); } }
        [DefaultValue(null)] public ColorProfile DisplayProfile { get { return _displayProfile; } set { _displayProfile = value; ResetDisplay(); } }
        [DefaultValue(null)] public ColorProfile OutputProfile { get { return _outputProfile; } set { _outputProfile = value; ResetDisplay(); } }
        public RenderingIntent RenderingIntent { get { return _intent; } set { _intent = value; ResetDisplay(); } }

        public ImageResults ApplyCommand(ImageCommand command) { return _workspace.ApplyCommand(command); }

        public override void Refresh()
        {
            ResetDisplay();
            LayoutImage();
            base.Refresh();
        }

        private void ImageWasChanged()
        {
            ResetDisplay();
            LayoutImage();   // invalidates, whatever AutoUpdate says: callers follow with Update()
        }

        private void ResetDisplay()
        {
            if (_display != null) { _display.Dispose(); _display = null; }
            Invalidate();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _display != null) { _display.Dispose(); _display = null; }
            base.Dispose(disposing);
        }

        private bool HasImage { get { var i = _workspace.Image; return i != null && !i.IsDisposed && i.Width > 0; } }

        private double EffectiveZoom()
        {
            if (!HasImage) return _zoom;
            var img = _workspace.Image;
            var cs = ClientSize;
            if (cs.Width <= 0 || cs.Height <= 0) return _zoom;
            double fx = (double)cs.Width / img.Width, fy = (double)cs.Height / img.Height;
            switch (_autoZoom)
            {
                case AutoZoomMode.BestFit: return Math.Min(fx, fy);
                case AutoZoomMode.ShrinkOnly:
                case AutoZoomMode.BestFitShrinkOnly: return Math.Min(1.0, Math.Min(fx, fy));
                case AutoZoomMode.FitToWidth: return fx;
                case AutoZoomMode.FitToHeight: return fy;
                default: return _zoom;
            }
        }

        private Size DisplaySize()
        {
            if (!HasImage) return Size.Empty;
            double z = EffectiveZoom();
            return new Size(Math.Max(1, (int)Math.Round(_workspace.Image.Width * z)), Math.Max(1, (int)Math.Round(_workspace.Image.Height * z)));
        }

        private void LayoutImage()
        {
            var ds = DisplaySize();
            bool scroll = _autoZoom == AutoZoomMode.None && (ds.Width > ClientSize.Width || ds.Height > ClientSize.Height);
            AutoScroll = scroll;
            AutoScrollMinSize = scroll ? ds : Size.Empty;
            Invalidate();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutImage();
        }

        /// <summary>Where the image's top-left corner is drawn, in client coordinates.</summary>
        private Point ImageOrigin()
        {
            var ds = DisplaySize();
            var cs = ClientSize;
            int x = AutoScrollPosition.X, y = AutoScrollPosition.Y;
            if (_centered || _autoZoom != AutoZoomMode.None)
            {
                if (ds.Width < cs.Width) x = (cs.Width - ds.Width) / 2;
                if (ds.Height < cs.Height) y = (cs.Height - ds.Height) / 2;
            }
            return new Point(x, y);
        }

        /// <summary>The image pixel under a client point.</summary>
        private Point ClientToImage(Point client)
        {
            var o = ImageOrigin();
            double z = EffectiveZoom();
            return new Point((int)Math.Floor((client.X - o.X) / z), (int)Math.Floor((client.Y - o.Y) / z));
        }

        private Point ImageToClient(Point pixel)
        {
            var o = ImageOrigin();
            double z = EffectiveZoom();
            return new Point((int)Math.Round(pixel.X * z) + o.X, (int)Math.Round(pixel.Y * z) + o.Y);
        }

        private Bitmap PaintSource()
        {
            var img = _workspace.Image;
            if (!_colorManage || _displayProfile == null || _displayProfile.Data == null) return img.Bitmap;
            if (_display == null)
            {
                try
                {
                    AtalaImage step = img;
                    if (_outputProfile != null && _outputProfile.Data != null && !ReferenceEquals(_outputProfile, _displayProfile))
                        step = new ColorTransform(img.ColorProfile, _outputProfile, _intent).ConvertColorSpace(img, PixelFormat.Pixel24bppBgr);
                    var shown = new ColorTransform(step.ColorProfile, _displayProfile, RenderingIntent.RelativeColorimetric).ConvertColorSpace(step, PixelFormat.Pixel24bppBgr);
                    if (!ReferenceEquals(step, img)) step.Dispose();
                    _display = shown.ToBitmap();
                    shown.Dispose();
                }
                catch (Exception) { return img.Bitmap; }
            }
            return _display;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!HasImage) return;
            var img = _workspace.Image;
            var g = e.Graphics;
            double z = EffectiveZoom();
            bool smooth = AntialiasDisplay == AntialiasDisplayMode.Always || (AntialiasDisplay != AntialiasDisplayMode.None && z < 1);
            g.InterpolationMode = smooth ? InterpolationMode.HighQualityBilinear : InterpolationMode.NearestNeighbor;
            g.PixelOffsetMode = PixelOffsetMode.Half;
            var o = ImageOrigin();
            var ds = DisplaySize();
            try
            {
                g.DrawImage(PaintSource(), new Rectangle(o, ds), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel);
                if (Selection != null && Selection.Visible)
                    using (var p = new Pen(Color.White) { DashStyle = DashStyle.Dash })
                    {
                        var a = ImageToClient(Selection.Rectangle.Location);
                        var b = ImageToClient(new Point(Selection.Rectangle.Right, Selection.Rectangle.Bottom));
                        g.DrawRectangle(p, Rectangle.FromLTRB(a.X, a.Y, b.X, b.Y));
                    }
                if (_magnifying) PaintMagnifier(g);
                // Under Mono the double buffer is copied to the window before this Graphics is
                // released; an image covering the whole buffer is not in it until flushed.
                g.Flush(FlushIntention.Sync);
            }
            catch (ObjectDisposedException) { }   // the image was disposed while being painted
            catch (ArgumentException) { }
            catch (InvalidOperationException) { }   // the bitmap is in use by another thread
        }

        private void PaintMagnifier(Graphics g)
        {
            var img = _workspace.Image;
            var size = Magnifier.Size;
            double mz = Math.Max(0.1, Magnifier.Zoom) * EffectiveZoom();
            var center = ClientToImage(_mouse);
            var dest = new Rectangle(_mouse.X - size.Width / 2, _mouse.Y - size.Height / 2, size.Width, size.Height);
            double sw = size.Width / mz, sh = size.Height / mz;
            var src = new RectangleF((float)(center.X - sw / 2), (float)(center.Y - sh / 2), (float)sw, (float)sh);
            var state = g.Save();
            using (var path = new GraphicsPath())
            {
                path.AddRectangle(dest);
                g.SetClip(path);
                using (var b = new SolidBrush(Magnifier.BackColor)) g.FillRectangle(b, dest);
                g.InterpolationMode = InterpolationMode.NearestNeighbor;
                g.DrawImage(PaintSource(), dest, src, GraphicsUnit.Pixel);
            }
            g.Restore(state);
            using (var p = new Pen(Magnifier.BorderColor, Math.Max(1, Magnifier.BorderWidth)))
                g.DrawRectangle(p, dest.X, dest.Y, dest.Width - 1, dest.Height - 1);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (CanFocus) Focus();
            if (e.Button == MouseButtons.Left && HasImage)
            {
                if (MouseTool == MouseToolType.Panner) { _panning = true; _dragStart = e.Location; _scrollStart = new Point(-AutoScrollPosition.X, -AutoScrollPosition.Y); Cursor = Cursors.Hand; }
                else if (MouseTool == MouseToolType.Magnifier) { _magnifying = true; _mouse = e.Location; Cursor = Cursors.Cross; Invalidate(); }
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (_panning)
                AutoScrollPosition = new Point(_scrollStart.X - (e.X - _dragStart.X), _scrollStart.Y - (e.Y - _dragStart.Y));
            if (_magnifying) { _mouse = e.Location; Invalidate(); }
            base.OnMouseMove(e);
            var h = MouseMovePixel;
            if (h != null && HasImage)
            {
                var p = ClientToImage(e.Location);
                if (p.X >= 0 && p.Y >= 0 && p.X < _workspace.Image.Width && p.Y < _workspace.Image.Height)
                    h(this, new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta));
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (_panning || _magnifying) { _panning = false; _magnifying = false; Cursor = Cursors.Default; Invalidate(); }
            base.OnMouseUp(e);
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: return true;
            }
            return base.IsInputKey(keyData);
        }
    }

    /// <summary>A thumbnail of one frame of an image file, at most ThumbnailSize on its longer side.</summary>
    public class Thumbnail
    {
        private AtalaImage _image;

        public Thumbnail(string fileName, int frameIndex, string caption, string toolTipText)
        {
            FileName = fileName; FrameIndex = frameIndex; Caption = caption; ToolTipText = toolTipText;
            ThumbnailSize = new Size(320, 320);
        }

        public string FileName { get; private set; }
        public int FrameIndex { get; private set; }
        public string Caption { get; set; }
        public string ToolTipText { get; set; }
        public Size ThumbnailSize { get; set; }

        public AtalaImage Image
        {
            get
            {
                if (_image == null && FileName != null)
                {
                    var full = new AtalaImage(FileName, FrameIndex, null);
                    double f = Math.Min(1.0, Math.Min((double)ThumbnailSize.Width / full.Width, (double)ThumbnailSize.Height / full.Height));
                    _image = f < 1 ? new ResampleCommand(new Size(Math.Max(1, (int)(full.Width * f)), Math.Max(1, (int)(full.Height * f))), ResampleMethod.BiLinear).Apply(full).Image : full;
                    if (!ReferenceEquals(_image, full)) full.Dispose();
                }
                return _image;
            }
        }
    }
}
