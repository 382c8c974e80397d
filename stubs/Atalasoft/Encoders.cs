// Stand-in for Atalasoft DotImage: image encoders on System.Drawing. JPEG is written with the given
// quality and, when the image carries an ICC profile with data, the profile in APP2 segments.
// TIFF is written single-page (GDI+ under Mono cannot add pages). JPEG, TIFF and PNG carry the image's
// resolution, which GDI+ under Mono leaves out.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec
{
    public abstract class ImageEncoder
    {
        public abstract void Save(Stream stream, AtalaImage image, ProgressEventHandler progress);

        internal static ImageCodecInfo Codec(ImageFormat format)
        {
            return ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == format.Guid);
        }

        internal static Bitmap Opaque(AtalaImage image)
        {
            image.CheckAlive();
            return image.Bitmap.PixelFormat == System.Drawing.Imaging.PixelFormat.Format24bppRgb
                ? image.Bitmap : BitmapUtil.Convert(image.Bitmap, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
        }
    }

    public class JpegEncoder : ImageEncoder
    {
        public JpegEncoder() : this(80) { }
        public JpegEncoder(int quality) { Quality = quality; }

        /// <summary>0 to 100.</summary>
        public int Quality { get; set; }

        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            var bmp = Opaque(image);
            var ms = new MemoryStream();
            try
            {
                using (var ep = new EncoderParameters(1))
                {
                    ep.Param[0] = new EncoderParameter(Encoder.Quality, (long)Math.Max(0, Math.Min(100, Quality)));
                    bmp.Save(ms, Codec(ImageFormat.Jpeg), ep);
                }
            }
            finally { if (!ReferenceEquals(bmp, image.Bitmap)) bmp.Dispose(); }
            var bytes = ms.ToArray();
            var dpi = image.Resolution;
            // The JFIF APP0 that GDI+ writes first: units at 13 (1 = dots per inch), X and Y density.
            if (dpi.Width >= 1 && dpi.Height >= 1 && bytes.Length > 18 && bytes[3] == 0xE0 && bytes[6] == (byte)'J')
            {
                int x = (int)Math.Min(65535, Math.Round(dpi.Width)), y = (int)Math.Min(65535, Math.Round(dpi.Height));
                bytes[13] = 1; bytes[14] = (byte)(x >> 8); bytes[15] = (byte)x; bytes[16] = (byte)(y >> 8); bytes[17] = (byte)y;
            }
            var icc = image.ColorProfile == null ? null : image.ColorProfile.Data;
            if (icc != null && icc.Length > 0) bytes = InsertIcc(bytes, icc);
            stream.Write(bytes, 0, bytes.Length);
            if (progress != null) progress(this, new ProgressEventArgs(1, 1));
        }

        /// <summary>Puts ICC_PROFILE APP2 segments after SOI and any APP0/APP1 segments.</summary>
        internal static byte[] InsertIcc(byte[] jpeg, byte[] icc)
        {
            int at = 2;
            while (at + 4 < jpeg.Length && jpeg[at] == 0xFF && (jpeg[at + 1] == 0xE0 || jpeg[at + 1] == 0xE1))
                at += 2 + ((jpeg[at + 2] << 8) | jpeg[at + 3]);
            var outp = new MemoryStream();
            outp.Write(jpeg, 0, at);
            const int chunk = 65519;
            int n = (icc.Length + chunk - 1) / chunk;
            for (int i = 0; i < n; i++)
            {
                int len = Math.Min(chunk, icc.Length - i * chunk);
                int seg = len + 16;
                outp.WriteByte(0xFF); outp.WriteByte(0xE2); outp.WriteByte((byte)(seg >> 8)); outp.WriteByte((byte)seg);
                var sig = System.Text.Encoding.ASCII.GetBytes("ICC_PROFILE\0");
                outp.Write(sig, 0, sig.Length);
                outp.WriteByte((byte)(i + 1)); outp.WriteByte((byte)n);
                outp.Write(icc, i * chunk, len);
            }
            outp.Write(jpeg, at, jpeg.Length - at);
            return outp.ToArray();
        }
    }

    public class BmpEncoder : ImageEncoder
    {
        /// <summary>
        /// The progress handler is ignored and never called in this stub, while DotImage encoders
        /// report their progress through it.
        /// </summary>
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            image.CheckAlive();
            image.Bitmap.Save(stream, ImageFormat.Bmp);
        }
    }

    public class PngEncoder : ImageEncoder
    {
        /// <summary>
        /// As in BmpEncoder, the progress handler is ignored here, whereas DotImage encoders report
        /// their progress through it.
        /// </summary>
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            image.CheckAlive();
            var ms = new MemoryStream();
            image.Bitmap.Save(ms, ImageFormat.Png);
            var bytes = ms.ToArray();
            var dpi = image.Resolution;
            if (dpi.Width < 1 || dpi.Height < 1) { stream.Write(bytes, 0, bytes.Length); return; }
            // A pHYs chunk (pixels per metre, unit 1 = metre) after the signature and IHDR (33 bytes).
            var phys = new byte[21];
            phys[3] = 9;
            System.Text.Encoding.ASCII.GetBytes("pHYs").CopyTo(phys, 4);
            BigEndian(phys, 8, (uint)Math.Round(dpi.Width / 0.0254));
            BigEndian(phys, 12, (uint)Math.Round(dpi.Height / 0.0254));
            phys[16] = 1;
            uint crc = 0xFFFFFFFF;
            for (int i = 4; i < 17; i++)
            {
                crc ^= phys[i];
                for (int k = 0; k < 8; k++) crc = (crc & 1) != 0 ? 0xEDB88320 ^ (crc >> 1) : crc >> 1;
            }
            BigEndian(phys, 17, ~crc);
            stream.Write(bytes, 0, 33);
            stream.Write(phys, 0, phys.Length);
            stream.Write(bytes, 33, bytes.Length - 33);
        }

        static void BigEndian(byte[] b, int at, uint v)
        {
            b[at] = (byte)(v >> 24); b[at + 1] = (byte)(v >> 16); b[at + 2] = (byte)(v >> 8); b[at + 3] = (byte)v;
        }
    }

    public class TiffEncoder : ImageEncoder
    {
        /// <summary>
        /// The progress handler is ignored and never called here, unlike DotImage, which reports
        /// progress through it.
        /// </summary>
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            image.CheckAlive();
            var ms = new MemoryStream();
            image.Bitmap.Save(ms, ImageFormat.Tiff);
            var dpi = image.Resolution;
            if (dpi.Width < 1 || dpi.Height < 1) { ms.WriteTo(stream); return; }
            ms.Position = 0;
            var tiff = new Tiff.TiffFile();
            tiff.Read(ms);
            tiff.Images[0].Tags.Add(new TiffTag(282, dpi.Width, TiffTagDataType.Rational));
            tiff.Images[0].Tags.Add(new TiffTag(283, dpi.Height, TiffTagDataType.Rational));
            tiff.Images[0].Tags.Add(new TiffTag(296, 2, TiffTagDataType.Short));
            tiff.Save(stream);
        }
    }
}
