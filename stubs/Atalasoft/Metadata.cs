// Stand-in for Atalasoft DotImage: image metadata (EXIF, IPTC, TIFF tags, JPEG markers, Photoshop
// resources, JPEG comments). EXIF and TIFF tags are read from the file's TIFF structure with their
// stored types; IPTC records and JPEG comments are read with the MetadataExtractor package.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Text;
using MetadataExtractor;
using Atalasoft.Imaging.Codec.Tiff;

namespace Atalasoft.Imaging.Metadata
{
    public enum TiffTagDataType
    {
        Byte = 1, Ascii = 2, Short = 3, Long = 4, Rational = 5, SByte = 6, Undefined = 7,
        SShort = 8, SLong = 9, SRational = 10, Float = 11, Double = 12, Ifd = 13
    }

    [Serializable]
    public struct Rational
    {
        public Rational(long numerator, long denominator) { Numerator = numerator; Denominator = denominator; }
        public Rational(int numerator, int denominator) { Numerator = numerator; Denominator = denominator; }
        public long Numerator;
        public long Denominator;
        public double Value { get { return Denominator == 0 ? 0 : (double)Numerator / Denominator; } }
        public static Rational FromDouble(double v)
        {
            long d = 10000;
            return new Rational((long)Math.Round(v * d), d);
        }
        public override string ToString() { return Numerator + "/" + Denominator; }
    }

    public enum ExifTagIfd { Primary = 0, Exif = 1, Gps = 2, Interoperability = 3, ThumbnailIFD = 4 }

    public enum ExifTagID
    {
        ImageWidth = 256, ImageLength = 257, BitsPerSample = 258, Compression = 259,
        PhotometricInterpretation = 262, ImageDescription = 270, Make = 271, Model = 272,
        StripOffsets = 273, Orientation = 274, SamplesPerPixel = 277, RowsPerStrip = 278,
        StripByteCounts = 279, XResolution = 282, YResolution = 283, PlanarConfiguration = 284,
        ResolutionUnit = 296, TransferFunction = 301, Software = 305, DateTime = 306, Artist = 315,
        WhitePoint = 318, PrimaryChromaticities = 319, JPEGInterchangeFormat = 513,
        JPEGInterchangeFormatLength = 514, YCbCrCoefficients = 529, YCbCrSubSampling = 530,
        YCbCrPositioning = 531, ReferenceBlackWhite = 532, Copyright = 33432,
        ExposureTime = 33434, FNumber = 33437, ExifIfdPointer = 34665, ExposureProgram = 34850,
        SpectralSensitivity = 34852, GpsIfdPointer = 34853, ISOSpeedRatings = 34855, OECF = 34856,
        ExifVersion = 36864, DateTimeOriginal = 36867, DateTimeDigitized = 36868,
        ComponentsConfiguration = 37121, CompressedBitsPerPixel = 37122, ShutterSpeedValue = 37377,
        ApertureValue = 37378, BrightnessValue = 37379, ExposureBiasValue = 37380,
        MaxApertureValue = 37381, SubjectDistance = 37382, MeteringMode = 37383, LightSource = 37384,
        Flash = 37385, FocalLength = 37386, SubjectArea = 37396, MakerNote = 37500, UserComment = 37510,
        SubsecTime = 37520, SubsecTimeOriginal = 37521, SubsecTimeDigitized = 37522,
        FlashpixVersion = 40960, ColorSpace = 40961, PixelXDimension = 40962, PixelYDimension = 40963,
        RelatedSoundFile = 40964, InteroperabilityIfdPointer = 40965, FlashEnergy = 41483,
        FocalPlaneXResolution = 41486, FocalPlaneYResolution = 41487, FocalPlaneResolutionUnit = 41488,
        SubjectLocation = 41492, ExposureIndex = 41493, SensingMethod = 41495, FileSource = 41728,
        SceneType = 41729, CFAPattern = 41730, CustomRendered = 41985, ExposureMode = 41986,
        WhiteBalance = 41987, DigitalZoomRatio = 41988, FocalLengthIn35mmFilm = 41989,
        SceneCaptureType = 41990, GainControl = 41991, Contrast = 41992, Saturation = 41993,
        Sharpness = 41994, DeviceSettingDescription = 41995, SubjectDistanceRange = 41996,
        ImageUniqueID = 42016
    }

    public class ExifTag
    {
        public ExifTag(ExifTagID id, ExifTagIfd ifd, object data, TiffTagDataType type)
        {
            Id = id; Ifd = ifd; Data = data; Type = type;
        }
        public ExifTagID Id { get; set; }
        public ExifTagIfd Ifd { get; set; }
        public object Data { get; set; }
        public TiffTagDataType Type { get; set; }
        public override string ToString()
        {
            if (Data is Array && !(Data is byte[]))
                return string.Join(" ", ((Array)Data).Cast<object>().Select(o => Convert.ToString(o)));
            if (Data is byte[]) return ((byte[])Data).Length + " bytes";
            return Convert.ToString(Data);
        }
    }

    public class ExifCollection : Collection<ExifTag>
    {
        /// <summary>The embedded JPEG thumbnail (IFD1), or null.</summary>
        public Stream ThumbnailStream { get; set; }

        public ExifTag LookupTag(ExifTagID id, ExifTagIfd ifd)
        {
            foreach (var t in this) if (t.Id == id && t.Ifd == ifd) return t;
            return null;
        }
    }

    public class ExifParser
    {
        public ExifCollection ParseFromImage(string fileName) { return ParseFromImage(fileName, 0); }

        public ExifCollection ParseFromImage(string fileName, int frameIndex)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                return ParseFromStream(fs, frameIndex);
        }

        public ExifCollection ParseFromStream(Stream stream, int frameIndex)
        {
            var head = new byte[4];
            long start = stream.Position;
            if (stream.Read(head, 0, 4) < 4) return null;
            stream.Position = start;
            if (head[0] == 0xFF && head[1] == 0xD8)
            {
                foreach (var seg in JpegSegments.Read(stream))
                    if (seg.Marker == 0xE1 && JpegSegments.StartsWith(seg.Data, "Exif\0\0"))
                    {
                        var block = new byte[seg.Data.Length - 6];
                        Buffer.BlockCopy(seg.Data, 6, block, 0, block.Length);
                        return FromTiff(new TiffData(block), 0, true);
                    }
                return null;
            }
            if (TiffData.IsTiff(head))
            {
                var data = new byte[stream.Length - start];
                stream.Read(data, 0, data.Length);
                return FromTiff(new TiffData(data), frameIndex, false);
            }
            return null;
        }

        /// <summary>
        /// Reads IFD0 (Primary), the EXIF, GPS and interoperability sub-IFDs and, in an EXIF block,
        /// IFD1 (ThumbnailIFD) with its JPEG thumbnail. For a TIFF file, frameIndex picks the page.
        /// </summary>
        internal static ExifCollection FromTiff(TiffData td, int frameIndex, bool exifBlock)
        {
            var col = new ExifCollection();
            var chain = td.Chain();
            if (chain.Count == 0) return col;
            var primary = chain[Math.Min(Math.Max(frameIndex, 0), chain.Count - 1)];
            if (exifBlock) AddAll(td, primary, ExifTagIfd.Primary, col);
            else
                foreach (var e in primary.Entries)
                    if (e.Tag == 274 || e.Tag == 282 || e.Tag == 283 || e.Tag == 296 || e.Tag == 271 || e.Tag == 272 ||
                        e.Tag == 305 || e.Tag == 306 || e.Tag == 315 || e.Tag == 33432 || e.Tag == 270)
                        col.Add(new ExifTag((ExifTagID)e.Tag, ExifTagIfd.Primary, td.Value(e), e.Type));
            var exif = Sub(td, primary, 34665);
            if (exif != null)
            {
                AddAll(td, exif, ExifTagIfd.Exif, col);
                var interop = Sub(td, exif, 40965);
                if (interop != null) AddAll(td, interop, ExifTagIfd.Interoperability, col);
            }
            var gps = Sub(td, primary, 34853);
            if (gps != null) AddAll(td, gps, ExifTagIfd.Gps, col);
            if (exifBlock && chain.Count > 1)
            {
                var thumb = chain[1];
                AddAll(td, thumb, ExifTagIfd.ThumbnailIFD, col);
                long off = td.Number(thumb, 513, -1), len = td.Number(thumb, 514, -1);
                if (off > 0 && len > 0 && off + len <= td.Data.Length)
                    col.ThumbnailStream = new MemoryStream(td.Data, (int)off, (int)len, false);
            }
            return col;
        }

        private static RawIfd Sub(TiffData td, RawIfd ifd, int pointerTag)
        {
            long off = td.Number(ifd, pointerTag, 0);
            return off > 0 ? td.ReadIfd((int)off) : null;
        }

        private static void AddAll(TiffData td, RawIfd ifd, ExifTagIfd which, ExifCollection col)
        {
            foreach (var e in ifd.Entries)
            {
                if (e.Tag == 34665 || e.Tag == 34853 || e.Tag == 40965) continue;   // pointers: rebuilt on write
                col.Add(new ExifTag((ExifTagID)e.Tag, which, td.Value(e), e.Type));
            }
        }
    }

    // ---------------------------------------------------------------- TIFF tags

    public class TiffTag
    {
        public TiffTag(int id, object data, TiffTagDataType type) { Id = id; Data = data; Type = type; }
        public int Id { get; set; }
        public object Data { get; set; }
        public TiffTagDataType Type { get; set; }
        public override string ToString() { return Id + ": " + Convert.ToString(Data); }
    }

    public class TiffTagCollection : Collection<TiffTag>
    {
        /// <summary>Adding a tag whose id is already present replaces that tag.</summary>
        protected override void InsertItem(int index, TiffTag item)
        {
            for (int i = 0; i < Count; i++)
                if (this[i].Id == item.Id) { SetItem(i, item); return; }
            base.InsertItem(index, item);
        }

        public TiffTag LookupTag(int id)
        {
            foreach (var t in this) if (t.Id == id) return t;
            return null;
        }
    }

    // ---------------------------------------------------------------- IPTC

    public class IptcTag
    {
        public IptcTag(int record, int id, int index, object data) { Record = record; ID = id; Index = index; Data = data; }
        public int Record { get; set; }
        public int ID { get; set; }
        public int Index { get; set; }
        public object Data { get; set; }
        public override string ToString() { return Record + ":" + ID + " " + Convert.ToString(Data); }
    }

    public class IptcCollection : Collection<IptcTag>
    {
        public IptcTag LookupTag(int id, int index)
        {
            foreach (var t in this) if (t.ID == id && t.Index == index) return t;
            return null;
        }

        /// <summary>The IIM byte block (0x1C records, record 2 first with its version record).</summary>
        public byte[] CreateIptcDataBlock()
        {
            var ms = new MemoryStream();
            var ordered = this.OrderBy(t => t.Record).ThenBy(t => t.ID).ThenBy(t => t.Index).ToList();
            if (ordered.Any(t => t.Record == 2) && !ordered.Any(t => t.Record == 2 && t.ID == 0))
                Write(ms, 2, 0, new byte[] { 0, 4 });
            foreach (var t in ordered)
            {
                byte[] b = t.Data as byte[] ?? Encoding.GetEncoding(28591).GetBytes(Convert.ToString(t.Data) ?? "");
                Write(ms, t.Record, t.ID, b);
            }
            return ms.ToArray();
        }

        private static void Write(Stream s, int record, int id, byte[] b)
        {
            s.WriteByte(0x1C); s.WriteByte((byte)record); s.WriteByte((byte)id);
            if (b.Length < 0x8000) { s.WriteByte((byte)(b.Length >> 8)); s.WriteByte((byte)b.Length); }
            else { s.WriteByte(0x80); s.WriteByte(4); s.WriteByte((byte)(b.Length >> 24)); s.WriteByte((byte)(b.Length >> 16)); s.WriteByte((byte)(b.Length >> 8)); s.WriteByte((byte)b.Length); }
            s.Write(b, 0, b.Length);
        }
    }

    public class IptcParser
    {
        /// <summary>IPTC records of a JPEG, TIFF or PSD file, read with MetadataExtractor.</summary>
        public IptcCollection ParseFromImage(string fileName)
        {
            var col = new IptcCollection();
            foreach (var dir in MetadataExtractor.ImageMetadataReader.ReadMetadata(fileName).OfType<MetadataExtractor.Formats.Iptc.IptcDirectory>())
                foreach (var tag in dir.Tags)
                {
                    int record = tag.Type >> 8, id = tag.Type & 0xFF;
                    object v = dir.GetObject(tag.Type);
                    var many = v as string[];
                    if (many != null) for (int i = 0; i < many.Length; i++) col.Add(new IptcTag(record, id, i, many[i]));
                    else if (v is MetadataExtractor.StringValue) col.Add(new IptcTag(record, id, 0, v.ToString()));
                    else col.Add(new IptcTag(record, id, 0, v is byte[] || v is string ? v : dir.GetString(tag.Type)));
                }
            return col;
        }
    }

    // ---------------------------------------------------------------- JPEG comments

    public class ComTextCollection : Collection<string> { }

    public class ComTextParser
    {
        /// <summary>The COM segments of a JPEG file, read with MetadataExtractor.</summary>
        public ComTextCollection ParseFromImage(string fileName)
        {
            var col = new ComTextCollection();
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                if (fs.ReadByte() != 0xFF || fs.ReadByte() != 0xD8) return col;
                fs.Position = 0;
                foreach (var dir in MetadataExtractor.Formats.Jpeg.JpegMetadataReader.ReadMetadata(fs).OfType<MetadataExtractor.Formats.Jpeg.JpegCommentDirectory>())
                {
                    var s = dir.GetString(MetadataExtractor.Formats.Jpeg.JpegCommentDirectory.TagComment);
                    if (s != null) col.Add(s);
                }
            }
            return col;
        }
    }

    // ---------------------------------------------------------------- JPEG markers

    public class JpegMarker
    {
        public JpegMarker(byte marker, byte[] data) { Marker = marker; Data = data; }
        public byte Marker { get; private set; }
        public byte[] Data { get; private set; }
    }

    public class JpegMarkerCollection : Collection<JpegMarker>
    {
        /// <summary>The segments of a JPEG file up to the start of the scan (empty for other files).</summary>
        public JpegMarkerCollection(string fileName)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                foreach (var s in JpegSegments.Read(fs)) Add(new JpegMarker(s.Marker, s.Data));
        }
    }

    // ---------------------------------------------------------------- Photoshop resources

    public class PhotoshopResource
    {
        public PhotoshopResource(int id, string name, byte[] data) { ID = id; Name = name; Data = data; }
        public int ID { get; private set; }
        public string Name { get; private set; }
        public object Data { get; set; }
    }

    public class PhotoshopResourceCollection : Collection<PhotoshopResource>
    {
        public PhotoshopResource LookupResource(int id)
        {
            foreach (var r in this) if (r.ID == id) return r;
            return null;
        }
    }

    public class PhotoshopResourceParser
    {
        /// <summary>Image resources from a PSD header, a JPEG APP13 segment or TIFF tag 34377; null when none.</summary>
        public PhotoshopResourceCollection ParseFromImage(string fileName)
        {
            byte[] block = FindBlock(fileName);
            return block == null ? null : Parse(block, 0, block.Length);
        }

        internal static byte[] FindBlock(string fileName)
        {
            byte[] all = File.ReadAllBytes(fileName);
            if (all.Length > 30 && all[0] == '8' && all[1] == 'B' && all[2] == 'P' && all[3] == 'S')
            {
                int p = 26;
                int cmLen = BE32(all, p); p += 4 + cmLen;
                if (p + 4 > all.Length) return null;
                int resLen = BE32(all, p); p += 4;
                if (resLen <= 0 || p + resLen > all.Length) return null;
                var b = new byte[resLen]; Buffer.BlockCopy(all, p, b, 0, resLen); return b;
            }
            if (all.Length > 2 && all[0] == 0xFF && all[1] == 0xD8)
            {
                var ms = new MemoryStream();
                using (var s = new MemoryStream(all))
                    foreach (var seg in JpegSegments.Read(s))
                        if (seg.Marker == 0xED && JpegSegments.StartsWith(seg.Data, "Photoshop 3.0\0"))
                            ms.Write(seg.Data, 14, seg.Data.Length - 14);
                return ms.Length > 0 ? ms.ToArray() : null;
            }
            if (TiffData.IsTiff(all))
            {
                var td = new TiffData(all);
                var chain = td.Chain();
                if (chain.Count == 0) return null;
                var e = chain[0].Find(34377);
                return e == null ? null : e.Bytes;
            }
            return null;
        }

        internal static PhotoshopResourceCollection Parse(byte[] b, int start, int end)
        {
            var col = new PhotoshopResourceCollection();
            int p = start;
            while (p + 12 <= end && b[p] == '8' && b[p + 1] == 'B' && b[p + 2] == 'I' && b[p + 3] == 'M')
            {
                int id = (b[p + 4] << 8) | b[p + 5];
                int nameLen = b[p + 6];
                string name = Encoding.GetEncoding(28591).GetString(b, p + 7, Math.Min(nameLen, end - p - 7));
                int q = p + 6 + ((nameLen + 2) & ~1);
                if (q + 4 > end) break;
                int size = BE32(b, q); q += 4;
                if (size < 0 || q + size > end) break;
                var data = new byte[size]; Buffer.BlockCopy(b, q, data, 0, size);
                col.Add(new PhotoshopResource(id, name, data));
                p = q + size + (size & 1);
            }
            return col;
        }

        internal static int BE32(byte[] b, int p) { return (b[p] << 24) | (b[p + 1] << 16) | (b[p + 2] << 8) | b[p + 3]; }
    }

    // ---------------------------------------------------------------- JPEG segment walker

    internal sealed class JpegSegment
    {
        public byte Marker;
        public byte[] Data;   // payload without marker and length
        public long Position; // file position of the 0xFF of the marker
    }

    internal static class JpegSegments
    {
        /// <summary>The header segments of a JPEG stream, from SOI up to SOS (not included).</summary>
        public static List<JpegSegment> Read(Stream s)
        {
            var list = new List<JpegSegment>();
            if (s.ReadByte() != 0xFF || s.ReadByte() != 0xD8) return list;
            while (true)
            {
                int b = s.ReadByte();
                while (b == 0xFF) { b = s.ReadByte(); if (b != 0xFF) break; }
                if (b < 0) break;
                long pos = s.Position - 2;
                if (b == 0xDA || b == 0xD9) break;
                if (b == 0x01 || (b >= 0xD0 && b <= 0xD7)) continue;
                int hi = s.ReadByte(), lo = s.ReadByte();
                if (lo < 0) break;
                int len = (hi << 8) | lo;
                if (len < 2) break;
                var data = new byte[len - 2];
                int got = 0;
                while (got < data.Length) { int n = s.Read(data, got, data.Length - got); if (n <= 0) break; got += n; }
                if (got < data.Length) break;
                list.Add(new JpegSegment { Marker = (byte)b, Data = data, Position = pos });
            }
            return list;
        }

        public static bool StartsWith(byte[] data, string sig)
        {
            if (data.Length < sig.Length) return false;
            for (int i = 0; i < sig.Length; i++) if (data[i] != sig[i]) return false;
            return true;
        }
    }
}
