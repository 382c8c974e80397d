// Stand-in for Atalasoft DotImage: ICC colour management. Profiles are the ICC bytes with their
// header class and description read here; transforms and the built-in sRGB profile come from
// Little CMS (liblcms2.so.2, Debian package liblcms2-2) when it can be loaded, and otherwise a
// transform only changes the pixel format and attaches the target profile. There is no standard
// way to ask an X display for its monitor profile, so GetProfileFromScreen looks only at the file
// named by the DIGITALPRO_MONITOR_ICC environment variable and otherwise returns null.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using Atalasoft.Imaging.Codec.Tiff;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.ColorManagement
{
    public enum ProfileClass { Unknown, Input, Display, Output, DeviceLink, ColorSpace, Abstract, NamedColor }

    public enum RenderingIntent { Perceptual = 0, RelativeColorimetric = 1, Saturation = 2, AbsoluteColorimetric = 3 }

    public class ColorProfile
    {
        private string _description;

        /// <summary>An ICC profile file, or the profile embedded in an image file (JPEG, TIFF, PSD).</summary>
        public ColorProfile(string fileName) : this(ProfileBytes(fileName)) { FileName = fileName; }

        private static byte[] ProfileBytes(string fileName)
        {
            var all = File.ReadAllBytes(fileName);
            if (all.Length >= 128 && Encoding.ASCII.GetString(all, 36, 4) == "acsp") return all;
            var embedded = FromImageData(all);
            if (embedded != null) return embedded.Data;
            throw new ImageException(fileName + " is neither an ICC profile nor an image with one.");
        }

        public ColorProfile(byte[] data)
        {
            Data = data;
            _description = ReadDescription(data) ?? "";
        }

        private ColorProfile(byte[] data, string description) { Data = data; _description = description; }

        public byte[] Data { get; private set; }
        public string FileName { get; private set; }
        public string Description { get { return _description; } }

        public ProfileClass Class
        {
            get
            {
                if (Data == null || Data.Length < 20) return ProfileClass.Unknown;
                switch (Encoding.ASCII.GetString(Data, 12, 4))
                {
                    case "scnr": return ProfileClass.Input;
                    case "mntr": return ProfileClass.Display;
                    case "prtr": return ProfileClass.Output;
                    case "link": return ProfileClass.DeviceLink;
                    case "spac": return ProfileClass.ColorSpace;
                    case "abst": return ProfileClass.Abstract;
                    case "nmcl": return ProfileClass.NamedColor;
                    default: return ProfileClass.Unknown;
                }
            }
        }

        /// <summary>The profile's data colour space signature, e.g. "RGB " or "CMYK".</summary>
        public string ColorSpace { get { return Data == null || Data.Length < 20 ? "" : Encoding.ASCII.GetString(Data, 16, 4); } }

        public void Save(string fileName)
        {
            if (Data == null) throw new InvalidOperationException("This profile has no ICC data to save.");
            File.WriteAllBytes(fileName, Data);
        }

        public override string ToString() { return Description; }

        private static ColorProfile _srgb;

        public static ColorProfile FromSrgb()
        {
            if (_srgb != null) return _srgb;
            byte[] data = Lcms.SrgbBytes();
            _srgb = data != null ? new ColorProfile(data) : new ColorProfile(null, "sRGB IEC61966-2.1");
            return _srgb;
        }

        public static ColorProfile GetProfileFromScreen()
        {
            string f = Environment.GetEnvironmentVariable("DIGITALPRO_MONITOR_ICC");
            if (!string.IsNullOrEmpty(f) && File.Exists(f))
                try { return new ColorProfile(f); } catch { }
            return null;
        }

        public static string GetScreenProfileName()
        {
            string f = Environment.GetEnvironmentVariable("DIGITALPRO_MONITOR_ICC");
            return !string.IsNullOrEmpty(f) && File.Exists(f) ? f : "";
        }

        /// <summary>The ICC profile embedded in a JPEG, TIFF or PSD file, or null.</summary>
        public static ColorProfile FromEmbedded(string fileName)
        {
            return FromImageData(File.ReadAllBytes(fileName));
        }

        internal static ColorProfile FromImageData(byte[] all)
        {
            try
            {
                if (all.Length > 4 && all[0] == 0xFF && all[1] == 0xD8)
                {
                    var ms = new MemoryStream();
                    using (var s = new MemoryStream(all))
                        foreach (var seg in JpegSegments.Read(s))
                            if (seg.Marker == 0xE2 && JpegSegments.StartsWith(seg.Data, "ICC_PROFILE\0") && seg.Data.Length > 14)
                                ms.Write(seg.Data, 14, seg.Data.Length - 14);
                    return ms.Length > 128 ? new ColorProfile(ms.ToArray()) : null;
                }
                if (TiffData.IsTiff(all))
                {
                    var td = new TiffData(all);
                    var chain = td.Chain();
                    var e = chain.Count > 0 ? chain[0].Find(34675) : null;
                    return e != null && e.Bytes.Length > 128 ? new ColorProfile(e.Bytes) : null;
                }
                if (all.Length > 30 && all[0] == '8' && all[1] == 'B' && all[2] == 'P' && all[3] == 'S')
                {
                    int p = 26 + 4 + PhotoshopResourceParser.BE32(all, 26);
                    int len = PhotoshopResourceParser.BE32(all, p);
                    var r = PhotoshopResourceParser.Parse(all, p + 4, Math.Min(all.Length, p + 4 + len)).LookupResource(1039);
                    return r != null ? new ColorProfile((byte[])r.Data) : null;
                }
            }
            catch { }
            return null;
        }

        internal static string ReadDescription(byte[] d)
        {
            try
            {
                if (d == null || d.Length < 132) return null;
                int n = PhotoshopResourceParser.BE32(d, 128);
                for (int i = 0; i < n; i++)
                {
                    int p = 132 + i * 12;
                    if (Encoding.ASCII.GetString(d, p, 4) != "desc") continue;
                    int off = PhotoshopResourceParser.BE32(d, p + 4);
                    string type = Encoding.ASCII.GetString(d, off, 4);
                    if (type == "desc")
                    {
                        int len = PhotoshopResourceParser.BE32(d, off + 8);
                        return Encoding.ASCII.GetString(d, off + 12, Math.Max(0, len - 1)).TrimEnd('\0');
                    }
                    if (type == "mluc")
                    {
                        int len = PhotoshopResourceParser.BE32(d, off + 20), so = PhotoshopResourceParser.BE32(d, off + 24);
                        return Encoding.BigEndianUnicode.GetString(d, off + so, len).TrimEnd('\0');
                    }
                }
            }
            catch { }
            return null;
        }
    }

    public class ColorTransform
    {
        public ColorTransform(ColorProfile source, ColorProfile destination)
            : this(source, destination, RenderingIntent.Perceptual) { }

        public ColorTransform(ColorProfile source, ColorProfile destination, RenderingIntent intent)
        {
            Source = source; Destination = destination; Intent = intent;
        }

        public ColorProfile Source { get; private set; }
        public ColorProfile Destination { get; private set; }
        public RenderingIntent Intent { get; private set; }

        /// <summary>
        /// A new image in pixelFormat whose colours are converted from the source to the destination
        /// profile, carrying the destination profile. The pixels are held as RGB here, so a CMYK
        /// source profile has no CMYK data to act on and only the format and profile change.
        /// </summary>
        public AtalaImage ConvertColorSpace(AtalaImage image, PixelFormat pixelFormat)
        {
            var result = image.GetChangedPixelFormat(pixelFormat);
            var src = Source ?? image.ColorProfile;
            bool rgbSource = src == null || src.Data == null || src.ColorSpace == "RGB ";
            bool rgbDest = Destination != null && Destination.Data != null && Destination.ColorSpace == "RGB ";
            if (rgbSource && rgbDest)
                Lcms.Transform(result, src == null ? null : src.Data, Destination.Data, (int)Intent);
            result.ColorProfile = Destination;
            return result;
        }
    }

    internal static class Lcms
    {
        private const string Lib = "liblcms2.so.2";
        private const uint TYPE_BGR_8 = (4 << 16) | (3 << 3) | 1 | (1 << 10);
        private const uint TYPE_BGRA_8 = (4 << 16) | (1 << 7) | (3 << 3) | 1 | (1 << 10) | (1 << 14);

        [DllImport(Lib)] private static extern IntPtr cmsCreate_sRGBProfile();
        [DllImport(Lib)] private static extern IntPtr cmsOpenProfileFromMem(byte[] mem, uint size);
        [DllImport(Lib)] private static extern int cmsCloseProfile(IntPtr h);
        [DllImport(Lib)] private static extern int cmsSaveProfileToMem(IntPtr h, byte[] mem, ref uint bytesNeeded);
        [DllImport(Lib)] private static extern IntPtr cmsCreateTransform(IntPtr input, uint inFormat, IntPtr output, uint outFormat, uint intent, uint flags);
        [DllImport(Lib)] private static extern void cmsDoTransform(IntPtr xform, byte[] input, byte[] output, uint count);
        [DllImport(Lib)] private static extern void cmsDeleteTransform(IntPtr xform);

        private static bool _failed;

        public static byte[] SrgbBytes()
        {
            if (_failed) return null;
            try
            {
                var h = cmsCreate_sRGBProfile();
                if (h == IntPtr.Zero) return null;
                try
                {
                    uint size = 0;
                    if (cmsSaveProfileToMem(h, null, ref size) == 0 || size == 0) return null;
                    var b = new byte[size];
                    return cmsSaveProfileToMem(h, b, ref size) != 0 ? b : null;
                }
                finally { cmsCloseProfile(h); }
            }
            catch (Exception) { _failed = true; return null; }
        }

        /// <summary>Converts the image's 24/32-bit pixels in place; false when Little CMS is not there.</summary>
        public static bool Transform(AtalaImage image, byte[] source, byte[] dest, int intent)
        {
            if (_failed) return false;
            IntPtr hin = IntPtr.Zero, hout = IntPtr.Zero, x = IntPtr.Zero;
            try
            {
                hin = source != null ? cmsOpenProfileFromMem(source, (uint)source.Length) : cmsCreate_sRGBProfile();
                hout = cmsOpenProfileFromMem(dest, (uint)dest.Length);
                if (hin == IntPtr.Zero || hout == IntPtr.Zero) return false;
                var pd = BitmapUtil.Read(image.Bitmap);
                uint fmt = pd.Bpp == 3 ? TYPE_BGR_8 : TYPE_BGRA_8;
                x = cmsCreateTransform(hin, fmt, hout, fmt, (uint)intent, 0);
                if (x == IntPtr.Zero) return false;
                var row = new byte[pd.Width * pd.Bpp];
                var outRow = new byte[row.Length];
                for (int y = 0; y < pd.Height; y++)
                {
                    Buffer.BlockCopy(pd.Bytes, y * pd.Stride, row, 0, row.Length);
                    cmsDoTransform(x, row, outRow, (uint)pd.Width);
                    if (pd.Bpp == 4) for (int i = 3; i < row.Length; i += 4) outRow[i] = row[i];
                    Buffer.BlockCopy(outRow, 0, pd.Bytes, y * pd.Stride, row.Length);
                }
                BitmapUtil.Write(image.Bitmap, pd);
                return true;
            }
            catch (DllNotFoundException) { _failed = true; return false; }
            catch (EntryPointNotFoundException) { _failed = true; return false; }
            finally
            {
                if (x != IntPtr.Zero) cmsDeleteTransform(x);
                if (hin != IntPtr.Zero) cmsCloseProfile(hin);
                if (hout != IntPtr.Zero) cmsCloseProfile(hout);
            }
        }
    }
}
