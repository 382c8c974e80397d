// Stand-in for Atalasoft DotImage: image decoders. JPEG, TIFF, PNG, BMP and GIF are decoded by
// System.Drawing (libgdiplus under Mono). A scaled JPEG read (1/2, 1/4, 1/8) is a DCT-scaled
// decode by djpeg (Debian package libjpeg-turbo-progs) when it is installed, and otherwise a full
// decode followed by a resample, since GDI+ has no scaled decode; a scaled TIFF read decodes the
// page and resamples it. TIFF regions are cut from the decoded page.
// PSD: the composite image (8-bit RGB, grayscale or CMYK, raw or RLE) and the resource thumbnail.
// RAW: the largest JPEG preview embedded in a TIFF-based raw file (NEF, CR2, DNG, PEF, ARW...);
// the sensor data itself is not developed. JPEG 2000: decoded by opj_decompress (Debian package
// libopenjp2-tools) when it is installed.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Atalasoft.Imaging.Codec.Tiff;
using Atalasoft.Imaging.ColorManagement;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec
{
    /// <summary>
    /// Picks a decoder from a stream's leading bytes and turns the bytes from the stream's position
    /// onward into an AtalaImage or an ImageInfo. RegisteredDecoders.GetDecoder tries its
    /// registered decoders in list order, resets the stream position after each one, treats a check
    /// that throws as no match, and returns the first that matches; the RAW and JPEG 2000 decoders
    /// are not in that list. Most reads buffer the rest of the stream and go through the shared
    /// GDI+ path, which attaches a colour profile built from the data and reports progress once, as
    /// complete. If djpeg fails to start, a static flag records it so later scaled JPEG reads go
    /// straight to GDI+. TiffDecoder keys its cached region page by frame, data length and MD5
    /// hash.
    /// </summary>
    public enum JpegScaleFactor { Factor1 = 1, Full = 1, None = 1, Factor2 = 2, Half = 2, Factor4 = 4, Factor8 = 8 }
    public enum RawInterpolationMethods { Nearest, Fast, Bilinear, Vng, Ppg, Ahd }
    public enum RawWhiteBalanceMethods { None, Daylight, Camera, Auto }

    public class ImageInfo
    {
        public Size Size { get; set; }
        public int FrameCount { get; set; }
        public PixelFormat PixelFormat { get; set; }
        public int ColorDepth { get; set; }
        public SizeF Resolution { get; set; }
    }

    public abstract class ImageDecoder
    {
        public abstract bool IsValidFormat(Stream stream);

        public AtalaImage Read(Stream stream, ProgressEventHandler progress) { return Read(stream, 0, progress); }

        public virtual AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            return DecodeGdi(ReadAll(stream), frameIndex, progress);
        }

        public ImageInfo GetImageInfo(Stream stream) { return GetImageInfo(stream, 0); }

        public virtual ImageInfo GetImageInfo(Stream stream, int frameIndex)
        {
            using (var ms = new MemoryStream(ReadAll(stream)))
            using (var img = Image.FromStream(ms, false, false))
                return new ImageInfo
                {
                    Size = img.Size,
                    FrameCount = FrameCountOf(img),
                    PixelFormat = AtalaImage.FromGdi(img),
                    ColorDepth = Image.GetPixelFormatSize(img.PixelFormat),
                    Resolution = new SizeF(img.HorizontalResolution, img.VerticalResolution)
                };
        }

        /// <summary>The bytes from the stream's position to its end (the position is then at the end).</summary>
        internal static byte[] ReadAll(Stream stream)
        {
            var ms = new MemoryStream();
            stream.CopyTo(ms);
            return ms.ToArray();
        }

        internal static bool Head(Stream stream, params byte[] sig)
        {
            long pos = stream.Position;
            try
            {
                var b = new byte[sig.Length];
                int n = stream.Read(b, 0, b.Length);
                if (n < sig.Length) return false;
                for (int i = 0; i < sig.Length; i++) if (b[i] != sig[i]) return false;
                return true;
            }
            finally { stream.Position = pos; }
        }

        internal static int FrameCountOf(Image img)
        {
            try { return Math.Max(1, img.GetFrameCount(FrameDimension.Page)); } catch { return 1; }
        }

        internal static AtalaImage DecodeGdi(byte[] data, int frameIndex, ProgressEventHandler progress)
        {
            using (var ms = new MemoryStream(data))
            using (var img = Image.FromStream(ms, true, true))
            {
                if (frameIndex > 0)
                {
                    if (frameIndex >= FrameCountOf(img)) throw new ImageException("The image has no frame " + frameIndex + ".");
                    img.SelectActiveFrame(FrameDimension.Page, frameIndex);
                }
                var result = AtalaImage.FromBitmap(img);
                result.ColorProfile = ColorProfile.FromImageData(data);
                if (progress != null) progress(null, new ProgressEventArgs(1, 1));
                return result;
            }
        }

        internal static AtalaImage Scale(AtalaImage img, double scale)
        {
            if (scale >= 1 || scale <= 0) return img;
            int w = Math.Max(1, (int)Math.Ceiling(img.Width * scale)), h = Math.Max(1, (int)Math.Ceiling(img.Height * scale));
            var r = new AtalaImage(BitmapUtil.Resample(img.Bitmap, w, h, InterpolationMode.HighQualityBilinear), img.PixelFormat);
            r.ColorProfile = img.ColorProfile;
            img.Dispose();
            return r;
        }
    }

    public class JpegDecoder : ImageDecoder
    {
        public JpegDecoder() { ScaleFactor = JpegScaleFactor.Factor1; }
        public JpegDecoder(JpegScaleFactor scaleFactor) { ScaleFactor = scaleFactor; }

        public JpegScaleFactor ScaleFactor { get; set; }

        public override bool IsValidFormat(Stream stream) { return Head(stream, 0xFF, 0xD8, 0xFF); }

        public override AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            return Decode(ReadAll(stream), 1.0 / (int)ScaleFactor, progress);
        }

        private static bool _noDjpeg;

        private static AtalaImage Decode(byte[] data, double scale, ProgressEventHandler progress)
        {
            int denom = scale <= 0.125 ? 8 : scale <= 0.25 ? 4 : scale <= 0.5 ? 2 : 1;
            if (denom > 1 && !_noDjpeg)
            {
                var img = DjpegScaled(data, denom);
                if (img != null)
                {
                    img.ColorProfile = ColorProfile.FromImageData(data);
                    if (progress != null) progress(null, new ProgressEventArgs(1, 1));
                    return Scale(img, scale * denom);
                }
            }
            return Scale(DecodeGdi(data, 0, progress), scale);
        }

        private static AtalaImage DjpegScaled(byte[] data, int denom)
        {
            var psi = new ProcessStartInfo("djpeg", "-scale 1/" + denom + " -bmp")
            { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true, RedirectStandardError = true, CreateNoWindow = true };
            Process p;
            try { p = Process.Start(psi); }
            catch (System.ComponentModel.Win32Exception) { _noDjpeg = true; return null; }
            using (p)
            {
                var err = p.StandardError.ReadToEndAsync();
                var outTask = System.Threading.Tasks.Task.Run(() => { var m = new MemoryStream(); p.StandardOutput.BaseStream.CopyTo(m); return m; });
                try { p.StandardInput.BaseStream.Write(data, 0, data.Length); p.StandardInput.Close(); }
                catch (IOException) { }
                var ms = outTask.Result;
                err.Wait();
                p.WaitForExit();
                if (p.ExitCode != 0 || ms.Length < 54) return null;
                ms.Position = 0;
                using (var bmp = new Bitmap(ms))
                {
                    return AtalaImage.FromBitmap(bmp);
                }
            }
        }

        /// <summary>The DCT scale (1, 1/2, 1/4 or 1/8) closest to and not below the one asked for.</summary>
        public double GetBestScale(Stream stream, int frameIndex, double desiredScale)
        {
            foreach (var s in new[] { 0.125, 0.25, 0.5 }) if (desiredScale <= s) return s;
            return 1.0;
        }

        public AtalaImage ReadScaled(Stream stream, int frameIndex, double scale, ProgressEventHandler progress)
        {
            return Decode(ReadAll(stream), scale, progress);
        }

        public override ImageInfo GetImageInfo(Stream stream, int frameIndex)
        {
            long start = stream.Position;
            var segs = JpegSegmentsWithSof(stream);
            stream.Position = start;
            foreach (var s in segs)
                if (s.Marker >= 0xC0 && s.Marker <= 0xCF && s.Marker != 0xC4 && s.Marker != 0xC8 && s.Marker != 0xCC && s.Data.Length >= 6)
                {
                    int h = (s.Data[1] << 8) | s.Data[2], w = (s.Data[3] << 8) | s.Data[4], comps = s.Data[5];
                    return new ImageInfo
                    {
                        Size = new Size(w, h), FrameCount = 1, ColorDepth = comps * 8,
                        PixelFormat = comps == 1 ? PixelFormat.Pixel8bppGrayscale : comps == 4 ? PixelFormat.Pixel32bppCmyk : PixelFormat.Pixel24bppBgr,
                        Resolution = new SizeF(96, 96)
                    };
                }
            return base.GetImageInfo(stream, frameIndex);
        }

        private static List<JpegSegment> JpegSegmentsWithSof(Stream s) { return JpegSegments.Read(s); }
    }

    public class PngDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream) { return Head(stream, 0x89, 0x50, 0x4E, 0x47); }
    }

    public class BmpDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream) { return Head(stream, 0x42, 0x4D); }
    }

    public class GifDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream) { return Head(stream, 0x47, 0x49, 0x46, 0x38); }
    }

    public class TiffDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream)
        {
            return Head(stream, 0x49, 0x49, 0x2A, 0x00) || Head(stream, 0x4D, 0x4D, 0x00, 0x2A);
        }

        public override ImageInfo GetImageInfo(Stream stream, int frameIndex)
        {
            var td = new TiffData(ReadAll(stream));
            var chain = td.Chain();
            if (frameIndex < 0 || frameIndex >= chain.Count) throw new ImageException("The TIFF has no frame " + frameIndex + ".");
            var ifd = chain[frameIndex];
            int w = (int)td.Number(ifd, 256, 0), h = (int)td.Number(ifd, 257, 0);
            int bps = (int)td.Number(ifd, 258, 1), spp = (int)td.Number(ifd, 277, 1), photo = (int)td.Number(ifd, 262, 2);
            var xr = ifd.Find(282);
            float dpi = 96;
            if (xr != null) { var v = td.Value(xr); if (v is Rational && ((Rational)v).Value > 0) dpi = (float)((Rational)v).Value; }
            return new ImageInfo
            {
                Size = new Size(w, h), FrameCount = chain.Count, ColorDepth = bps * spp,
                PixelFormat = TiffFormat(bps, spp, photo, ifd.Find(338) != null), Resolution = new SizeF(dpi, dpi)
            };
        }

        internal static PixelFormat TiffFormat(int bps, int spp, int photometric, bool extraSamples)
        {
            if (photometric == 5) return PixelFormat.Pixel32bppCmyk;
            if (photometric == 3) return bps == 1 ? PixelFormat.Pixel1bppIndexed : bps == 4 ? PixelFormat.Pixel4bppIndexed : PixelFormat.Pixel8bppIndexed;
            if (spp == 1) return bps == 1 ? PixelFormat.Pixel1bppIndexed : bps == 16 ? PixelFormat.Pixel16bppGrayscale : PixelFormat.Pixel8bppGrayscale;
            if (spp == 2) return PixelFormat.Pixel16bppGrayscaleAlpha;
            if (bps == 16) return spp >= 4 ? PixelFormat.Pixel64bppBgra : PixelFormat.Pixel48bppBgr;
            return spp >= 4 ? (extraSamples ? PixelFormat.Pixel32bppBgra : PixelFormat.Pixel32bppBgr) : PixelFormat.Pixel24bppBgr;
        }

        public double GetBestScale(Stream stream, int frameIndex, double desiredScale)
        {
            return desiredScale <= 0 ? 1.0 : Math.Min(1.0, desiredScale);
        }

        public AtalaImage ReadScaled(Stream stream, int frameIndex, double scale, ProgressEventHandler progress)
        {
            return Scale(Read(stream, frameIndex, progress), scale);
        }

        // The last page decoded by ReadRegion, so that reading a page band by band decodes it once.
        private AtalaImage _regionPage;
        private string _regionKey;

        public AtalaImage ReadRegion(Stream stream, Rectangle region, int frameIndex, ProgressEventHandler progress)
        {
            var data = ReadAll(stream);
            string key = frameIndex + ":" + data.Length + ":" + BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(data));
            if (_regionKey != key || _regionPage == null || _regionPage.IsDisposed)
            {
                if (_regionPage != null) _regionPage.Dispose();
                _regionPage = DecodeGdi(data, frameIndex, progress);
                _regionKey = key;
            }
            var full = _regionPage;
            {
                var r = Rectangle.Intersect(region, new Rectangle(0, 0, full.Width, full.Height));
                if (r.Width <= 0 || r.Height <= 0) throw new ImageException("The region lies outside the image.");
                var b = full.Bitmap.Clone(r, full.Bitmap.PixelFormat);
                var img = new AtalaImage(BitmapUtil.Copy(b), full.PixelFormat);
                b.Dispose();
                img.ColorProfile = full.ColorProfile;
                return img;
            }
        }
    }

    public class PsdDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream) { return Head(stream, 0x38, 0x42, 0x50, 0x53); }

        /// <summary>The JPEG thumbnail stored in the image resources (1036, or the older BGR 1033).</summary>
        public AtalaImage GetThumbnail(Stream stream)
        {
            var all = ReadAll(stream);
            if (all.Length < 30) return null;
            int p = 26 + 4 + PhotoshopResourceParser.BE32(all, 26);
            int resLen = PhotoshopResourceParser.BE32(all, p);
            var col = PhotoshopResourceParser.Parse(all, p + 4, Math.Min(all.Length, p + 4 + resLen));
            var res = col.LookupResource(1036) ?? col.LookupResource(1033);
            if (res == null) return null;
            var data = (byte[])res.Data;
            if (data.Length <= 28) return null;
            var img = DecodeGdi(data.Skip(28).ToArray(), 0, null);
            if (res.ID == 1033) Commands.SwapRedBlue(img);
            return img;
        }

        public override ImageInfo GetImageInfo(Stream stream, int frameIndex)
        {
            var h = new byte[26];
            stream.Read(h, 0, 26);
            int spp = (h[12] << 8) | h[13], depth = (h[22] << 8) | h[23], mode = (h[24] << 8) | h[25];
            return new ImageInfo
            {
                Size = new Size(PhotoshopResourceParser.BE32(h, 18), PhotoshopResourceParser.BE32(h, 14)), FrameCount = 1,
                ColorDepth = spp * depth, Resolution = new SizeF(72, 72),
                PixelFormat = mode == 4 ? PixelFormat.Pixel32bppCmyk : mode == 1 ? PixelFormat.Pixel8bppGrayscale : spp > 3 ? PixelFormat.Pixel32bppBgra : PixelFormat.Pixel24bppBgr
            };
        }

        /// <summary>The merged (composite) image: 8-bit grayscale, RGB or CMYK, raw or RLE.</summary>
        public override AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            var b = ReadAll(stream);
            int channels = (b[12] << 8) | b[13], height = PhotoshopResourceParser.BE32(b, 14), width = PhotoshopResourceParser.BE32(b, 18);
            int depth = (b[22] << 8) | b[23], mode = (b[24] << 8) | b[25];
            if (depth != 8 || (mode != 1 && mode != 3 && mode != 4)) throw new ImageException("Only 8-bit grayscale, RGB and CMYK PSD images are decoded.");
            int p = 26;
            p += 4 + PhotoshopResourceParser.BE32(b, p);   // colour mode data
            int resStart = p + 4, resLen = PhotoshopResourceParser.BE32(b, p);
            p += 4 + resLen;                               // image resources
            p += 4 + PhotoshopResourceParser.BE32(b, p);   // layer and mask information
            int compression = (b[p] << 8) | b[p + 1]; p += 2;
            var planes = new byte[channels][];
            for (int c = 0; c < channels; c++) planes[c] = new byte[width * height];
            if (compression == 0)
            {
                for (int c = 0; c < channels; c++) { Buffer.BlockCopy(b, p, planes[c], 0, width * height); p += width * height; }
            }
            else if (compression == 1)
            {
                var counts = new int[channels * height];
                for (int i = 0; i < counts.Length; i++) { counts[i] = (b[p] << 8) | b[p + 1]; p += 2; }
                for (int c = 0; c < channels; c++)
                    for (int y = 0; y < height; y++)
                    {
                        int end = p + counts[c * height + y], x = 0, o = y * width;
                        while (p < end && x < width)
                        {
                            int n = (sbyte)b[p++];
                            if (n >= 0) { for (int k = 0; k <= n && x < width; k++) planes[c][o + x++] = b[p++]; }
                            else if (n != -128) { byte v = b[p++]; for (int k = 0; k < 1 - n && x < width; k++) planes[c][o + x++] = v; }
                        }
                        p = end;
                    }
            }
            else throw new ImageException("PSD compression " + compression + " is not decoded.");

            var pd = new PixelData { Width = width, Height = height, Bpp = 3, Stride = (width * 3 + 3) & ~3 };
            pd.Bytes = new byte[pd.Stride * height];
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    int i = y * width + x, o = y * pd.Stride + x * 3;
                    byte r, g, bl;
                    if (mode == 1) r = g = bl = planes[0][i];
                    else if (mode == 3) { r = planes[0][i]; g = planes[1][i]; bl = planes[2][i]; }
                    else
                    {   // PSD stores CMYK inverted (0 = full ink)
                        int k = planes[3][i];
                        r = (byte)(planes[0][i] * k / 255); g = (byte)(planes[1][i] * k / 255); bl = (byte)(planes[2][i] * k / 255);
                    }
                    pd.Bytes[o] = bl; pd.Bytes[o + 1] = g; pd.Bytes[o + 2] = r;
                }
            var bmp = new Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            BitmapUtil.Write(bmp, pd);
            var img = new AtalaImage(bmp, mode == 1 ? PixelFormat.Pixel8bppGrayscale : mode == 4 ? PixelFormat.Pixel32bppCmyk : PixelFormat.Pixel24bppBgr);
            var res = PhotoshopResourceParser.Parse(b, resStart, resStart + resLen).LookupResource(1039);
            if (res != null) img.ColorProfile = new ColorProfile((byte[])res.Data);
            if (progress != null) progress(this, new ProgressEventArgs(1, 1));
            return img;
        }
    }

    /// <summary>
    /// TIFF-based camera RAW files: decodes the largest embedded JPEG preview. The settings are kept
    /// for callers but have nothing to act on, since the sensor data is not developed here.
    /// </summary>
    public class RawDecoder : ImageDecoder
    {
        public RawInterpolationMethods Interpolation { get; set; }
        public RawWhiteBalanceMethods WhiteBalance { get; set; }
        public bool HalfScale { get; set; }

        public override bool IsValidFormat(Stream stream)
        {
            long pos = stream.Position;
            try
            {
                var head = new byte[16];
                if (stream.Read(head, 0, 16) < 16) return false;
                if (!TiffData.IsTiff(head)) return false;
                if (head[8] == 'C' && head[9] == 'R') return true;   // CR2
                // Raw files keep their IFDs near the start; the first 4 MB also spare reading whole
                // large ordinary TIFFs (an IFD beyond them is not read, so such a file is not raw).
                stream.Position = pos;
                var head4 = new byte[(int)Math.Min(4 << 20, stream.Length - pos)];
                int got = 0, n;
                while (got < head4.Length && (n = stream.Read(head4, got, head4.Length - got)) > 0) got += n;
                var td = new TiffData(head4);
                foreach (var ifd in AllIfds(td))
                {
                    long photo = td.Number(ifd, 262, 0);
                    if (photo == 32803 || photo == 34892 || ifd.Find(50706) != null) return true;   // CFA, LinearRaw, DNGVersion
                }
                return false;
            }
            catch { return false; }
            finally { stream.Position = pos; }
        }

        internal static IEnumerable<RawIfd> AllIfds(TiffData td)
        {
            var list = new List<RawIfd>();
            foreach (var ifd in td.Chain())
            {
                list.Add(ifd);
                var subs = ifd.Find(330);
                if (subs != null)
                    foreach (var off in td.Numbers(subs)) { var s = td.ReadIfd((int)off); if (s != null) list.Add(s); }
                long exif = td.Number(ifd, 34665, 0);
                if (exif > 0) { var e = td.ReadIfd((int)exif); if (e != null) list.Add(e); }
            }
            return list;
        }

        public override AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            var td = new TiffData(ReadAll(stream));
            byte[] best = null;
            foreach (var ifd in AllIfds(td))
            {
                var cands = td.Blocks(ifd, 513, 514);
                long comp = td.Number(ifd, 259, 1);
                if (comp == 6 || comp == 7 || comp == 99)
                {
                    var strips = td.Blocks(ifd, 273, 279);
                    if (strips.Count == 1) cands.Add(strips[0]);
                }
                foreach (var c in cands)
                    if (c.Length > 4 && c[0] == 0xFF && c[1] == 0xD8 && (best == null || c.Length > best.Length)) best = c;
            }
            if (best == null) throw new ImageException("The RAW file holds no embedded JPEG preview, and raw sensor data is not developed here.");
            return DecodeGdi(best, 0, progress);
        }
    }

    public class DecoderCollection : Collection<ImageDecoder> { }

    public static class RegisteredDecoders
    {
        private static readonly DecoderCollection _decoders = new DecoderCollection
        {
            new JpegDecoder(), new PngDecoder(), new BmpDecoder(), new GifDecoder(), new TiffDecoder(), new PsdDecoder()
        };

        public static DecoderCollection Decoders { get { return _decoders; } }

        public static ImageDecoder GetDecoder(Stream stream)
        {
            long pos = stream.Position;
            foreach (var d in _decoders.ToArray())
            {
                bool ok;
                try { ok = d.IsValidFormat(stream); } catch { ok = false; }
                stream.Position = pos;
                if (ok) return d;
            }
            return null;
        }

        public static ImageInfo GetImageInfo(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                var d = GetDecoder(fs);
                if (d == null) return null;
                return d.GetImageInfo(fs, 0);
            }
        }
    }
}

namespace Atalasoft.Imaging.Codec.Jpeg2000
{
    /// <summary>JPEG 2000 through opj_decompress (Debian package libopenjp2-tools) when installed.</summary>
    public class Jp2Decoder : ImageDecoder
    {
        public int ProgressiveDecodeSteps { get; set; }

        public override bool IsValidFormat(Stream stream)
        {
            return Head(stream, 0, 0, 0, 0x0C, 0x6A, 0x50, 0x20, 0x20) || Head(stream, 0xFF, 0x4F, 0xFF, 0x51);
        }

        public override AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            var data = ReadAll(stream);
            bool jp2 = data.Length > 4 && data[3] == 0x0C;
            string src = Path.GetTempFileName() + (jp2 ? ".jp2" : ".j2k"), dst = Path.GetTempFileName() + ".png";
            try
            {
                File.WriteAllBytes(src, data);
                var psi = new ProcessStartInfo("opj_decompress", "-i \"" + src + "\" -o \"" + dst + "\"")
                { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true, CreateNoWindow = true };
                Process p;
                try { p = Process.Start(psi); }
                catch (Exception ex) { throw new ImageException("JPEG 2000 needs opj_decompress (package libopenjp2-tools).", ex); }
                p.StandardOutput.ReadToEnd(); p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0 || !File.Exists(dst)) throw new ImageException("opj_decompress could not decode the JPEG 2000 data.");
                return DecodeGdi(File.ReadAllBytes(dst), 0, progress);
            }
            finally
            {
                try { File.Delete(src); File.Delete(dst); } catch { }
            }
        }
    }
}

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    /// <summary>The Intel IPP JPEG plug-in: the same JPEG decoder here.</summary>
    public class IppJpegDecoder : JpegDecoder { }
}
