// Stand-in for Atalasoft DotImage: the image object (AtalaImage), its pixel formats and the small
// types around it. The pixels live in a System.Drawing bitmap kept as 24-bit BGR, 32-bit BGR or
// 32-bit BGRA; PixelFormat reports the format the image was decoded or created as (grayscale,
// indexed, 48/64-bit and CMYK sources are held as 24-bit colour, since GDI+ under Mono cannot
// draw into or keep those formats).
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ColorManagement;
using SD = System.Drawing.Imaging;

namespace Atalasoft.Imaging
{
    // Values that have a GDI+ counterpart use the GDI+ value (callers cast 137224 and 1052676);
    // the others are this stand-in's own numbers.
    public enum PixelFormat
    {
        Undefined = 0,
        Pixel1bppIndexed = 196865,
        Pixel4bppIndexed = 197634,
        Pixel8bppIndexed = 198659,
        Pixel8bppGrayscale = 397442,
        Pixel16bppGrayscale = 1052676,
        Pixel16bppGrayscaleAlpha = 1052677,
        Pixel24bppBgr = 137224,
        Pixel32bppBgr = 139273,
        Pixel32bppBgra = 2498570,
        Pixel32bppCmyk = 8207,
        Pixel48bppBgr = 1060876,
        Pixel64bppBgra = 3424269
    }

    public enum FlipDirection { Horizontal, Vertical }

    public class ProgressEventArgs : EventArgs
    {
        public ProgressEventArgs(long current, long total) { Current = current; Total = total; }
        public long Current { get; private set; }
        public long Total { get; private set; }
    }

    public delegate void ProgressEventHandler(object sender, ProgressEventArgs e);

    public class ImageCancelEventArgs : CancelEventArgs
    {
        public ImageCancelEventArgs(AtalaImage image) { Image = image; }
        public AtalaImage Image { get; private set; }
    }

    public class AtalaImage : IDisposable, ICloneable
    {
        private Bitmap _bitmap;
        private PixelFormat _format;
        private long _pressure;

        public AtalaImage() { }

        public AtalaImage(int width, int height, PixelFormat pixelFormat)
            : this(width, height, pixelFormat, Color.Black) { }

        public AtalaImage(int width, int height, PixelFormat pixelFormat, Color fillColor)
        {
            if (width <= 0 || height <= 0) throw new ArgumentException("The image size must be positive.");
            var bmp = new Bitmap(width, height, StorageFormat(pixelFormat));
            using (var g = Graphics.FromImage(bmp))
            {
                g.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
                Color c = fillColor;
                if (c.A < 255 && pixelFormat != PixelFormat.Pixel32bppBgra) c = Color.FromArgb(255, c.R, c.G, c.B);
                using (var b = new SolidBrush(c)) g.FillRectangle(b, 0, 0, width, height);
            }
            SetBitmap(bmp, pixelFormat);
        }

        public AtalaImage(Stream stream) : this(stream, 0, null, null) { }

        public AtalaImage(string fileName) : this(fileName, 0, null) { }

        public AtalaImage(string fileName, int frame, ProgressEventHandler progress)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                TakeFrom(Decode(fs, frame, null, progress));
        }

        public AtalaImage(Stream stream, int frame, ImageDecoder decoder, ProgressEventHandler progress)
        {
            TakeFrom(Decode(stream, frame, decoder, progress));
        }

        internal AtalaImage(Bitmap storageBitmap, PixelFormat pixelFormat)
        {
            SetBitmap(storageBitmap, pixelFormat);
        }

        private static AtalaImage Decode(Stream stream, int frame, ImageDecoder decoder, ProgressEventHandler progress)
        {
            if (stream == null) throw new ArgumentNullException("stream");
            if (decoder == null)
            {
                decoder = RegisteredDecoders.GetDecoder(stream);
                if (decoder == null) throw new ImageException("No registered decoder recognises this image data.");
            }
            return decoder.Read(stream, frame, progress);
        }

        private void TakeFrom(AtalaImage other)
        {
            if (other == null || other._bitmap == null) throw new ImageException("The image could not be decoded.");
            SetBitmap(other._bitmap, other._format);
            ColorProfile = other.ColorProfile;
            other.ReleasePressure();
            other._bitmap = null;
        }

        internal void SetBitmap(Bitmap bmp, PixelFormat format)
        {
            ReleasePressure();
            _bitmap = bmp;
            _format = format;
            if (bmp != null)
            {
                _pressure = (long)bmp.Width * bmp.Height * (Image.GetPixelFormatSize(bmp.PixelFormat) / 8);
                if (_pressure > 0) GC.AddMemoryPressure(_pressure);
            }
        }

        private void ReleasePressure()
        {
            if (_pressure > 0) GC.RemoveMemoryPressure(_pressure);
            _pressure = 0;
        }

        /// <summary>The bitmap holding the pixels (24/32-bit); null once disposed or never filled.</summary>
        internal Bitmap Bitmap { get { return _bitmap; } }

        internal bool IsDisposed { get { return _bitmap == null; } }

        public int Width { get { return _bitmap == null ? 0 : _bitmap.Width; } }
        public int Height { get { return _bitmap == null ? 0 : _bitmap.Height; } }
        public Size Size { get { return new Size(Width, Height); } }
        public PixelFormat PixelFormat { get { return _format; } }

        /// <summary>Horizontal/vertical resolution in dots per inch.</summary>
        public SizeF Resolution
        {
            get { return _bitmap == null ? new SizeF(96, 96) : new SizeF(_bitmap.HorizontalResolution, _bitmap.VerticalResolution); }
            set { if (_bitmap != null && value.Width > 0 && value.Height > 0) _bitmap.SetResolution(value.Width, value.Height); }
        }

        public ColorProfile ColorProfile { get; set; }

        public static AtalaImage FromBitmap(Image image)
        {
            if (image == null) throw new ArgumentNullException("image");
            return new AtalaImage(ToStorage(image, out PixelFormat pf), pf);
        }

        /// <summary>
        /// Makes an image from a GDI bitmap handle. Under 64-bit Mono a handle is a pointer; one that
        /// went through an Integer has lost its upper half, so a value that fits in 32 bits is first
        /// looked up in the shared handle table of the thumbnail-grid stand-in, when one is loaded.
        /// </summary>
        public static AtalaImage FromHBitmap(IntPtr hBitmap)
        {
            if (hBitmap == IntPtr.Zero) throw new ArgumentException("The bitmap handle is zero.");
            Image shared = HandleTable.Lookup(hBitmap);
            if (shared != null) return FromBitmap(shared);
            long v = hBitmap.ToInt64();
            if (IntPtr.Size == 8 && v >= int.MinValue && v <= int.MaxValue && Type.GetType("Mono.Runtime") != null)
                throw new ArgumentException("The bitmap handle " + v + " is a cut 64-bit handle that no handle table knows.");
            using (var b = Image.FromHbitmap(hBitmap)) return FromBitmap(b);
        }

        public static AtalaImage FromHBitmap(int hBitmap) { return FromHBitmap(new IntPtr(hBitmap)); }

        public Bitmap ToBitmap()
        {
            CheckAlive();
            return BitmapUtil.Copy(_bitmap);
        }

        public Color GetPixelColor(int x, int y)
        {
            CheckAlive();
            if (x < 0 || y < 0 || x >= Width || y >= Height) throw new ArgumentOutOfRangeException("x", "The point lies outside the image.");
            return _bitmap.GetPixel(x, y);
        }

        public object Clone()
        {
            CheckAlive();
            var copy = new AtalaImage(BitmapUtil.Copy(_bitmap), _format);
            copy.ColorProfile = ColorProfile;
            return copy;
        }

        public AtalaImage GetChangedPixelFormat(PixelFormat pixelFormat)
        {
            CheckAlive();
            var target = StorageFormat(pixelFormat);
            Bitmap b = target == _bitmap.PixelFormat ? BitmapUtil.Copy(_bitmap) : BitmapUtil.Convert(_bitmap, target);
            var img = new AtalaImage(b, pixelFormat);
            img.ColorProfile = ColorProfile;
            return img;
        }

        public void Flip(FlipDirection direction)
        {
            CheckAlive();
            _bitmap.RotateFlip(direction == FlipDirection.Horizontal ? RotateFlipType.RotateNoneFlipX : RotateFlipType.RotateNoneFlipY);
            var h = Flipped;
            if (h != null) h(this, EventArgs.Empty);
        }

        // Raised after a flip in place, so that a workspace showing the image redraws it.
        internal event EventHandler Flipped;

        public Graphics GetGraphics()
        {
            CheckAlive();
            return Graphics.FromImage(_bitmap);
        }

        public void Draw(Graphics g, Rectangle destination)
        {
            CheckAlive();
            g.DrawImage(_bitmap, destination, new Rectangle(0, 0, Width, Height), GraphicsUnit.Pixel);
        }

        internal void Save(string fileName, ImageEncoder encoder, ProgressEventHandler progress)
        {
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write)) encoder.Save(fs, this, progress);
        }

        public void Dispose()
        {
            var b = _bitmap;
            ReleasePressure();
            _bitmap = null;
            if (b != null) b.Dispose();
            GC.SuppressFinalize(this);
        }

        ~AtalaImage() { ReleasePressure(); }

        internal void CheckAlive()
        {
            if (_bitmap == null) throw new ObjectDisposedException("AtalaImage", "The image has no pixel data (disposed or empty).");
        }

        internal static SD.PixelFormat StorageFormat(PixelFormat pf)
        {
            switch (pf)
            {
                case PixelFormat.Pixel32bppBgra:
                case PixelFormat.Pixel64bppBgra:
                case PixelFormat.Pixel16bppGrayscaleAlpha:
                    return SD.PixelFormat.Format32bppArgb;
                case PixelFormat.Pixel32bppBgr:
                    return SD.PixelFormat.Format32bppRgb;
                default:
                    return SD.PixelFormat.Format24bppRgb;
            }
        }

        /// <summary>Copies any GDI+ image into a storage bitmap and names its source pixel format.</summary>
        internal static Bitmap ToStorage(Image image, out PixelFormat pf)
        {
            pf = FromGdi(image);
            var target = StorageFormat(pf);
            var src = image as Bitmap;
            Bitmap b = (src != null && src.PixelFormat == target) ? BitmapUtil.Copy(src) : BitmapUtil.Convert(image, target);
            try { b.SetResolution(image.HorizontalResolution, image.VerticalResolution); } catch { }
            return b;
        }

        internal static PixelFormat FromGdi(Image image)
        {
            switch (image.PixelFormat)
            {
                case SD.PixelFormat.Format1bppIndexed: return PixelFormat.Pixel1bppIndexed;
                case SD.PixelFormat.Format4bppIndexed: return PixelFormat.Pixel4bppIndexed;
                case SD.PixelFormat.Format8bppIndexed: return IsGrayPalette(image.Palette) ? PixelFormat.Pixel8bppGrayscale : PixelFormat.Pixel8bppIndexed;
                case SD.PixelFormat.Format16bppGrayScale: return PixelFormat.Pixel16bppGrayscale;
                case SD.PixelFormat.Format32bppRgb: return PixelFormat.Pixel32bppBgr;
                case SD.PixelFormat.Format32bppArgb:
                case SD.PixelFormat.Format32bppPArgb: return PixelFormat.Pixel32bppBgra;
                case SD.PixelFormat.Format48bppRgb: return PixelFormat.Pixel48bppBgr;
                case SD.PixelFormat.Format64bppArgb:
                case SD.PixelFormat.Format64bppPArgb: return PixelFormat.Pixel64bppBgra;
                default: return PixelFormat.Pixel24bppBgr;
            }
        }

        private static bool IsGrayPalette(SD.ColorPalette pal)
        {
            if (pal == null || pal.Entries.Length == 0) return false;
            foreach (var c in pal.Entries) if (c.R != c.G || c.G != c.B) return false;
            return true;
        }
    }

    public class ImageException : Exception
    {
        public ImageException(string message) : base(message) { }
        public ImageException(string message, Exception inner) : base(message, inner) { }
    }
}

namespace Atalasoft.Imaging.Memory
{
    public static class PixelMemory
    {
        /// <summary>
        /// The pixels sit in a GDI+ bitmap that is only locked while a command works on it, so there
        /// is no lasting pointer to hand out: this returns a non-zero token (that fits in 32 bits)
        /// when the image holds pixel data and zero when it holds none (empty or disposed).
        /// </summary>
        public static IntPtr PixelDataFromPixelMemory(AtalaImage image)
        {
            return (image == null || image.IsDisposed) ? IntPtr.Zero : new IntPtr(1);
        }
    }
}
