// Stand-in for Atalasoft DotImage: image processing commands as the program applies them
// (resample, crop, overlay, rotate, pixel format, LUTs, channel gains, gamma, white balance,
// auto colour, portrait softening, sharpening) and the histogram. Size changes use GDI+
// resampling; tone and filter commands are plain loops over the 24/32-bit pixel bytes. Where the
// program passes a strength in its own units (GammaCommand, SharpenCommand) the mapping used here
// is noted on the class.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Atalasoft.Imaging.ColorManagement;
using SDPF = System.Drawing.Imaging.PixelFormat;

namespace Atalasoft.Imaging
{
    internal static class Commands
    {
        public static void SwapRedBlue(AtalaImage img)
        {
            var p = BitmapUtil.Read(img.Bitmap);
            for (int y = 0; y < p.Height; y++)
                for (int x = 0, o = y * p.Stride; x < p.Width; x++, o += p.Bpp)
                { byte t = p.Bytes[o]; p.Bytes[o] = p.Bytes[o + 2]; p.Bytes[o + 2] = t; }
            BitmapUtil.Write(img.Bitmap, p);
        }

        /// <summary>Runs f over the B, G, R bytes of every pixel and writes the result back.</summary>
        public static void ForEachPixel(AtalaImage img, Action<byte[], int> f)
        {
            var p = BitmapUtil.Read(img.Bitmap);
            for (int y = 0; y < p.Height; y++)
                for (int x = 0, o = y * p.Stride; x < p.Width; x++, o += p.Bpp) f(p.Bytes, o);
            BitmapUtil.Write(img.Bitmap, p);
        }

        public static void ApplyLuts(AtalaImage img, byte[] b, byte[] g, byte[] r)
        {
            ForEachPixel(img, (d, o) =>
            {
                if (b != null) d[o] = b[d[o]];
                if (g != null) d[o + 1] = g[d[o + 1]];
                if (r != null) d[o + 2] = r[d[o + 2]];
            });
        }

        /// <summary>A blurred copy of the pixel bytes (separable Gaussian, or a box when sigma is 0).</summary>
        public static byte[] Blur(PixelData p, double sigma, int boxSize)
        {
            float[] k;
            if (sigma > 0)
            {
                int r = Math.Max(1, (int)Math.Ceiling(sigma * 3));
                k = new float[2 * r + 1];
                float sum = 0;
                for (int i = -r; i <= r; i++) { k[i + r] = (float)Math.Exp(-i * i / (2 * sigma * sigma)); sum += k[i + r]; }
                for (int i = 0; i < k.Length; i++) k[i] /= sum;
            }
            else
            {
                int n = Math.Max(1, boxSize | 1);
                k = new float[n];
                for (int i = 0; i < n; i++) k[i] = 1f / n;
            }
            int rad = k.Length / 2;
            var tmp = new byte[p.Bytes.Length];
            var outp = new byte[p.Bytes.Length];
            for (int y = 0; y < p.Height; y++)
                for (int x = 0; x < p.Width; x++)
                    for (int c = 0; c < 3; c++)
                    {
                        float s = 0;
                        for (int i = -rad; i <= rad; i++)
                        {
                            int xx = Math.Min(p.Width - 1, Math.Max(0, x + i));
                            s += k[i + rad] * p.Bytes[y * p.Stride + xx * p.Bpp + c];
                        }
                        tmp[y * p.Stride + x * p.Bpp + c] = (byte)(s + 0.5f);
                    }
            for (int y = 0; y < p.Height; y++)
                for (int x = 0; x < p.Width; x++)
                    for (int c = 0; c < 3; c++)
                    {
                        float s = 0;
                        for (int i = -rad; i <= rad; i++)
                        {
                            int yy = Math.Min(p.Height - 1, Math.Max(0, y + i));
                            s += k[i + rad] * tmp[yy * p.Stride + x * p.Bpp + c];
                        }
                        outp[y * p.Stride + x * p.Bpp + c] = (byte)(s + 0.5f);
                    }
            return outp;
        }

        /// <summary>out = in + amount * (in - blurred), where the difference exceeds threshold.</summary>
        public static void Sharpen(AtalaImage img, byte[] blurred, PixelData p, double amount, int threshold)
        {
            for (int y = 0; y < p.Height; y++)
                for (int x = 0, o = y * p.Stride; x < p.Width; x++, o += p.Bpp)
                    for (int c = 0; c < 3; c++)
                    {
                        int diff = p.Bytes[o + c] - blurred[o + c];
                        if (Math.Abs(diff) > threshold) p.Bytes[o + c] = BitmapUtil.Clamp(p.Bytes[o + c] + amount * diff);
                    }
            BitmapUtil.Write(img.Bitmap, p);
        }

        public static byte[] StretchLut(int[] hist, double clip)
        {
            long total = 0; foreach (var v in hist) total += v;
            long cut = (long)(total * clip);
            int lo = 0, hi = 255; long acc = 0;
            for (; lo < 255; lo++) { acc += hist[lo]; if (acc > cut) break; }
            acc = 0;
            for (; hi > 0; hi--) { acc += hist[hi]; if (acc > cut) break; }
            var lut = new byte[256];
            for (int i = 0; i < 256; i++) lut[i] = hi <= lo ? (byte)i : BitmapUtil.Clamp((i - lo) * 255.0 / (hi - lo));
            return lut;
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing
{
    public class ImageResults
    {
        public ImageResults(AtalaImage image, bool isImageSourceImage) { Image = image; IsImageSourceImage = isImageSourceImage; }
        public AtalaImage Image { get; private set; }
        public bool IsImageSourceImage { get; private set; }
    }

    public abstract class ImageCommand
    {
        /// <summary>True when Apply changes the given image itself and returns it.</summary>
        public virtual bool InPlaceProcessing { get { return false; } }

        public ImageResults Apply(AtalaImage image)
        {
            if (image == null) throw new ArgumentNullException("image");
            image.CheckAlive();
            var result = PerformActualCommand(image);
            bool same = ReferenceEquals(result, image);
            if (!same && result.ColorProfile == null) result.ColorProfile = image.ColorProfile;
            return new ImageResults(result, same);
        }

        protected abstract AtalaImage PerformActualCommand(AtalaImage image);
    }

    public enum ResampleMethod { Default = 0, NearestNeighbor = 1, BiLinear = 2, BiCubic = 3, LanczosFilter = 4, AreaAverage = 5 }

    public enum InterpolationMode { Default = 0, NearestNeighbor = 1, Bilinear = 2, Bicubic = 3, HighQualityBilinear = 4, HighQualityBicubic = 5 }

    public class ResampleCommand : ImageCommand
    {
        private readonly int _longSide;

        public ResampleCommand(Size destSize) : this(destSize, ResampleMethod.Default) { }
        public ResampleCommand(Size destSize, ResampleMethod method) { DestSize = destSize; Method = method; }

        /// <summary>Scales so that the longer side becomes longSide, keeping the aspect ratio.</summary>
        public ResampleCommand(int longSide) : this(longSide, ResampleMethod.Default) { }
        public ResampleCommand(int longSide, ResampleMethod method) { _longSide = longSide; Method = method; }

        public Size DestSize { get; set; }
        public ResampleMethod Method { get; set; }

        internal static System.Drawing.Drawing2D.InterpolationMode Gdi(ResampleMethod m)
        {
            switch (m)
            {
                case ResampleMethod.NearestNeighbor: return System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
                case ResampleMethod.BiCubic:
                case ResampleMethod.LanczosFilter: return System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                default: return System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
            }
        }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            Size s = DestSize;
            if (_longSide > 0)
            {
                double f = (double)_longSide / Math.Max(image.Width, image.Height);
                s = new Size(Math.Max(1, (int)Math.Round(image.Width * f)), Math.Max(1, (int)Math.Round(image.Height * f)));
            }
            if (s.Width <= 0 || s.Height <= 0) throw new ArgumentException("The resample size must be positive.");
            return new AtalaImage(BitmapUtil.Resample(image.Bitmap, s.Width, s.Height, Gdi(Method)), image.PixelFormat);
        }
    }

    public class CropCommand : ImageCommand
    {
        public CropCommand(Rectangle rectangle) { Rectangle = rectangle; }
        public Rectangle Rectangle { get; set; }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var r = Rectangle.Intersect(Rectangle, new Rectangle(0, 0, image.Width, image.Height));
            if (r.Width <= 0 || r.Height <= 0) throw new ArgumentException("The crop rectangle lies outside the image.");
            using (var part = image.Bitmap.Clone(r, image.Bitmap.PixelFormat))
                return new AtalaImage(BitmapUtil.Copy(part), image.PixelFormat);
        }
    }

    /// <summary>Copies another image onto this one at a position (in place).</summary>
    public class OverlayCommand : ImageCommand
    {
        public OverlayCommand(AtalaImage overlay, Point position) { Overlay = overlay; Position = position; }
        public AtalaImage Overlay { get; set; }
        public Point Position { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            Overlay.CheckAlive();
            using (var g = Graphics.FromImage(image.Bitmap))
            {
                g.CompositingMode = CompositingMode.SourceOver;
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
                g.DrawImage(Overlay.Bitmap, new Rectangle(Position, Overlay.Size), 0, 0, Overlay.Width, Overlay.Height, GraphicsUnit.Pixel);
            }
            return image;
        }
    }

    public class ChangePixelFormatCommand : ImageCommand
    {
        public ChangePixelFormatCommand(PixelFormat pixelFormat) { PixelFormat = pixelFormat; }
        public ChangePixelFormatCommand(PixelFormat pixelFormat, ColorProfile profile) { PixelFormat = pixelFormat; Profile = profile; }

        public PixelFormat PixelFormat { get; set; }
        public ColorProfile Profile { get; set; }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            if (Profile != null && image.ColorProfile != null)
                return new ColorTransform(image.ColorProfile, Profile).ConvertColorSpace(image, PixelFormat);
            var r = image.GetChangedPixelFormat(PixelFormat);
            if (Profile != null) r.ColorProfile = Profile;
            return r;
        }
    }

    /// <summary>Counts of each 0-255 level, per channel (0 blue, 1 green, 2 red, 3 alpha) and of brightness.</summary>
    public class Histogram
    {
        private readonly int[][] _channels = { new int[256], new int[256], new int[256], new int[256] };
        private readonly int[] _bright = new int[256];

        public Histogram(AtalaImage image)
        {
            image.CheckAlive();
            var p = BitmapUtil.Read(image.Bitmap);
            for (int y = 0; y < p.Height; y++)
                for (int x = 0, o = y * p.Stride; x < p.Width; x++, o += p.Bpp)
                {
                    byte b = p.Bytes[o], g = p.Bytes[o + 1], r = p.Bytes[o + 2];
                    _channels[0][b]++; _channels[1][g]++; _channels[2][r]++;
                    _channels[3][p.Bpp == 4 ? p.Bytes[o + 3] : 255]++;
                    _bright[(r * 299 + g * 587 + b * 114 + 500) / 1000]++;
                }
        }

        public int[] GetChannelHistogram(int channel)
        {
            if (channel < 0 || channel > 3) throw new ArgumentOutOfRangeException("channel");
            return (int[])_channels[channel].Clone();
        }

        public int[] GetBrightnessHistogram() { return (int[])_bright.Clone(); }
    }

    public enum JpegTransformType { None, TurnCW, TurnCCW, Turn180, FlipH, FlipV, Transpose, Transverse }
}

namespace Atalasoft.Imaging.ImageProcessing.Transforms
{
    /// <summary>Rotates by an angle in degrees, clockwise for positive angles.</summary>
    public class RotateCommand : ImageCommand
    {
        public RotateCommand(double angle) : this(angle, InterpolationMode.Bilinear) { }
        public RotateCommand(double angle, InterpolationMode interpolation) { Angle = angle; Interpolation = interpolation; BackgroundColor = Color.Black; }

        public double Angle { get; set; }
        public InterpolationMode Interpolation { get; set; }
        public Color BackgroundColor { get; set; }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            double a = Angle % 360; if (a < 0) a += 360;
            var copy = BitmapUtil.Copy(image.Bitmap);
            if (Math.Abs(a - Math.Round(a / 90) * 90) < 1e-9)
            {
                switch ((int)Math.Round(a / 90) % 4)
                {
                    case 1: copy.RotateFlip(RotateFlipType.Rotate90FlipNone); break;
                    case 2: copy.RotateFlip(RotateFlipType.Rotate180FlipNone); break;
                    case 3: copy.RotateFlip(RotateFlipType.Rotate270FlipNone); break;
                }
                return new AtalaImage(copy, image.PixelFormat);
            }
            double rad = a * Math.PI / 180, c = Math.Abs(Math.Cos(rad)), s = Math.Abs(Math.Sin(rad));
            int w = (int)Math.Ceiling(image.Width * c + image.Height * s), h = (int)Math.Ceiling(image.Width * s + image.Height * c);
            var dst = new Bitmap(w, h, copy.PixelFormat == SDPF.Format32bppArgb ? SDPF.Format32bppArgb : SDPF.Format24bppRgb);
            using (var g = Graphics.FromImage(dst))
            {
                g.Clear(BackgroundColor);
                g.InterpolationMode = Interpolation == InterpolationMode.NearestNeighbor
                    ? System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor : System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                g.TranslateTransform(w / 2f, h / 2f);
                g.RotateTransform((float)a);
                g.DrawImage(copy, -image.Width / 2f, -image.Height / 2f, image.Width, image.Height);
            }
            copy.Dispose();
            return new AtalaImage(dst, image.PixelFormat);
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Channels
{
    /// <summary>Look-up tables per channel: one table for all, or blue, green, red (and alpha/black).</summary>
    public class ApplyLutCommand : ImageCommand
    {
        public ApplyLutCommand(byte[] lut) : this(lut, lut, lut, null) { }
        public ApplyLutCommand(byte[] blue, byte[] green, byte[] red) : this(blue, green, red, null) { }
        public ApplyLutCommand(byte[] blue, byte[] green, byte[] red, byte[] fourth) { Blue = blue; Green = green; Red = red; Fourth = fourth; }

        public byte[] Blue { get; set; }
        public byte[] Green { get; set; }
        public byte[] Red { get; set; }
        public byte[] Fourth { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            Commands.ApplyLuts(image, Blue, Green, Red);
            return image;
        }
    }

    /// <summary>Gains for the red, green and blue channels, in percent of change when usePercent is set, else added levels.</summary>
    public class AdjustChannelCommand : ImageCommand
    {
        public AdjustChannelCommand(bool usePercent, double red, double green, double blue)
        { UsePercent = usePercent; Red = red; Green = green; Blue = blue; }

        public bool UsePercent { get; set; }
        public double Red { get; set; }
        public double Green { get; set; }
        public double Blue { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        private byte[] Lut(double v)
        {
            var l = new byte[256];
            for (int i = 0; i < 256; i++) l[i] = BitmapUtil.Clamp(UsePercent ? i * (1 + v / 100.0) : i + v);
            return l;
        }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            Commands.ApplyLuts(image, Lut(Blue), Lut(Green), Lut(Red));
            return image;
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Effects
{
    /// <summary>Gamma correction out = in^(1/gamma). Values above 10 are read as hundredths (250 = 2.5).</summary>
    public class GammaCommand : ImageCommand
    {
        public GammaCommand(double gamma) { Gamma = gamma; }
        public double Gamma { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            double g = Gamma > 10 ? Gamma / 100.0 : Gamma;
            if (g <= 0) g = 1;
            var lut = new byte[256];
            for (int i = 0; i < 256; i++) lut[i] = BitmapUtil.Clamp(255 * Math.Pow(i / 255.0, 1 / g));
            Commands.ApplyLuts(image, lut, lut, lut);
            return image;
        }
    }

    /// <summary>Grey-world white balance: scales red and blue so that their means match green.</summary>
    public class AutoWhiteBalanceCommand : ImageCommand
    {
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var h = new Histogram(image);
            Func<int[], double> mean = a => { double s = 0, n = 0; for (int i = 0; i < 256; i++) { s += (double)i * a[i]; n += a[i]; } return n == 0 ? 0 : s / n; };
            double b = mean(h.GetChannelHistogram(0)), g = mean(h.GetChannelHistogram(1)), r = mean(h.GetChannelHistogram(2));
            if (b <= 0 || r <= 0 || g <= 0) return image;
            var lb = new byte[256]; var lr = new byte[256];
            for (int i = 0; i < 256; i++) { lb[i] = BitmapUtil.Clamp(i * g / b); lr[i] = BitmapUtil.Clamp(i * g / r); }
            Commands.ApplyLuts(image, lb, null, lr);
            return image;
        }
    }

    /// <summary>Automatic colour: each channel is stretched to the full range, 0.5% clipped at both ends.</summary>
    public class PhotoColorMagicCommand : ImageCommand
    {
        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var r = (AtalaImage)image.Clone();
            var h = new Histogram(r);
            Commands.ApplyLuts(r, Commands.StretchLut(h.GetChannelHistogram(0), 0.005),
                Commands.StretchLut(h.GetChannelHistogram(1), 0.005), Commands.StretchLut(h.GetChannelHistogram(2), 0.005));
            return r;
        }
    }

    /// <summary>Portrait improvement: a light softening (half a 3x3 blur) with a slightly warmer balance.</summary>
    public class PhotoPortraitCommand : ImageCommand
    {
        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var r = (AtalaImage)image.Clone();
            var p = BitmapUtil.Read(r.Bitmap);
            var blur = Commands.Blur(p, 0, 3);
            for (int i = 0; i < p.Bytes.Length; i++) p.Bytes[i] = (byte)((p.Bytes[i] + blur[i] + 1) / 2);
            for (int y = 0; y < p.Height; y++)
                for (int x = 0, o = y * p.Stride; x < p.Width; x++, o += p.Bpp)
                { p.Bytes[o] = BitmapUtil.Clamp(p.Bytes[o] * 0.97); p.Bytes[o + 2] = BitmapUtil.Clamp(p.Bytes[o + 2] * 1.03); }
            if (p.Bpp == 4)
            {
                var orig = BitmapUtil.Read(image.Bitmap);
                for (int i = 3; i < p.Bytes.Length; i += 4) p.Bytes[i] = orig.Bytes[i];
            }
            BitmapUtil.Write(r.Bitmap, p);
            return r;
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Filters
{
    /// <summary>Unsharp mask: a Gaussian blur of the given radius, amount (1 = 100%) and threshold in levels.</summary>
    public class UnsharpMaskCommand : ImageCommand
    {
        public UnsharpMaskCommand(int threshold, double amount, double radius) { Threshold = threshold; Amount = amount; Radius = radius; }
        public int Threshold { get; set; }
        public double Amount { get; set; }
        public double Radius { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var p = BitmapUtil.Read(image.Bitmap);
            Commands.Sharpen(image, Commands.Blur(p, Math.Max(0.3, Radius), 3), p, Amount, Threshold);
            return image;
        }
    }

    /// <summary>Sharpening against a box blur of the given size; strength 30 here equals an amount of 1.</summary>
    public class SharpenCommand : ImageCommand
    {
        public SharpenCommand(int strength, int matrixSize) { Strength = strength; MatrixSize = matrixSize; }
        public SharpenCommand(int strength) : this(strength, 3) { }
        public int Strength { get; set; }
        public int MatrixSize { get; set; }
        public override bool InPlaceProcessing { get { return true; } }

        protected override AtalaImage PerformActualCommand(AtalaImage image)
        {
            var p = BitmapUtil.Read(image.Bitmap);
            Commands.Sharpen(image, Commands.Blur(p, 0, Math.Max(3, MatrixSize)), p, Strength / 30.0, 0);
            return image;
        }
    }
}
