// Stand-in for Atalasoft DotImage: TiffFile and TiffDirectory, the tag-level view of a TIFF file
// used to rewrite a TIFF with changed tags (IPTC, XMP, EXIF) and the same image data. Files are
// written little-endian; strips, tiles and JPEG thumbnails are copied as stored. Data that other
// tags point into by absolute offset (some maker notes) is not relocated.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec.Tiff
{
    public class TiffDirectory : IDisposable
    {
        public TiffDirectory() { Tags = new TiffTagCollection(); SubDirectories = new List<TiffDirectory>(); }

        public TiffTagCollection Tags { get; set; }
        public ExifCollection ExifTags { get; set; }
        public List<TiffDirectory> SubDirectories { get; private set; }

        internal readonly List<KeyValuePair<int[], List<byte[]>>> Blocks = new List<KeyValuePair<int[], List<byte[]>>>();

        public void Dispose() { Blocks.Clear(); }
    }

    public class TiffDirectoryCollection : Collection<TiffDirectory> { }

    public class TiffFile
    {
        private static readonly int[][] BlockPairs = { new[] { 273, 279 }, new[] { 324, 325 }, new[] { 513, 514 } };
        private static readonly HashSet<int> Skipped = new HashSet<int> { 273, 279, 324, 325, 513, 514, 330, 34665, 34853 };

        public TiffFile() { Images = new TiffDirectoryCollection(); }

        public TiffDirectoryCollection Images { get; private set; }

        public void Read(Stream stream)
        {
            var ms = new MemoryStream();
            stream.CopyTo(ms);
            var td = new TiffData(ms.ToArray());
            Images.Clear();
            foreach (var ifd in td.Chain()) Images.Add(ReadDir(td, ifd, 0));
        }

        private static TiffDirectory ReadDir(TiffData td, RawIfd ifd, int depth)
        {
            var d = new TiffDirectory();
            foreach (var e in ifd.Entries)
                if (!Skipped.Contains(e.Tag)) d.Tags.Add(new TiffTag(e.Tag, td.Value(e), e.Type));
            foreach (var pair in BlockPairs)
            {
                var blocks = td.Blocks(ifd, pair[0], pair[1]);
                if (blocks.Count > 0) d.Blocks.Add(new KeyValuePair<int[], List<byte[]>>(pair, blocks));
            }
            var exif = new ExifCollection();
            long eo = td.Number(ifd, 34665, 0), go = td.Number(ifd, 34853, 0);
            RawIfd sub;
            if (eo > 0 && (sub = td.ReadIfd((int)eo)) != null)
            {
                foreach (var e in sub.Entries)
                    if (e.Tag != 40965) exif.Add(new ExifTag((ExifTagID)e.Tag, ExifTagIfd.Exif, td.Value(e), e.Type));
                long io = td.Number(sub, 40965, 0);
                RawIfd iop;
                if (io > 0 && (iop = td.ReadIfd((int)io)) != null)
                    foreach (var e in iop.Entries) exif.Add(new ExifTag((ExifTagID)e.Tag, ExifTagIfd.Interoperability, td.Value(e), e.Type));
            }
            if (go > 0 && (sub = td.ReadIfd((int)go)) != null)
                foreach (var e in sub.Entries) exif.Add(new ExifTag((ExifTagID)e.Tag, ExifTagIfd.Gps, td.Value(e), e.Type));
            if (exif.Count > 0) d.ExifTags = exif;
            var subs = ifd.Find(330);
            if (subs != null && depth < 4)
                foreach (var off in td.Numbers(subs))
                {
                    var s = td.ReadIfd((int)off);
                    if (s != null) d.SubDirectories.Add(ReadDir(td, s, depth + 1));
                }
            return d;
        }

        public void Save(Stream stream)
        {
            var w = new TiffWriter(stream);
            w.Header();
            long prevNext = 4;
            foreach (var d in Images)
            {
                long pos = WriteDir(w, d, out long nextPatch);
                w.PatchU32(prevNext, (uint)pos);
                prevNext = nextPatch;
            }
        }

        private static long WriteDir(TiffWriter w, TiffDirectory d, out long nextPatch)
        {
            var entries = new List<TiffWriter.Entry>();
            var tags = d.Tags.ToDictionary(t => t.Id);
            var exif = d.ExifTags ?? new ExifCollection();
            foreach (var t in exif.Where(t => t.Ifd == ExifTagIfd.Primary && !Skipped.Contains((int)t.Id)))
                tags[(int)t.Id] = new TiffTag((int)t.Id, t.Data, t.Type);
            foreach (var t in tags.Values) entries.Add(TiffWriter.Encode(t.Id, t.Data, t.Type));

            var exifTags = exif.Where(t => t.Ifd == ExifTagIfd.Exif).ToList();
            var interop = exif.Where(t => t.Ifd == ExifTagIfd.Interoperability).ToList();
            var gps = exif.Where(t => t.Ifd == ExifTagIfd.Gps).ToList();
            if (exifTags.Count > 0 || interop.Count > 0)
            {
                var list = exifTags.Select(t => TiffWriter.Encode((int)t.Id, t.Data, t.Type)).ToList();
                if (interop.Count > 0)
                {
                    long ip = w.WriteIfd(interop.Select(t => TiffWriter.Encode((int)t.Id, t.Data, t.Type)).ToList(), out _);
                    list.Add(TiffWriter.Encode(40965, (uint)ip, TiffTagDataType.Long));
                }
                long ep = w.WriteIfd(list, out _);
                entries.Add(TiffWriter.Encode(34665, (uint)ep, TiffTagDataType.Long));
            }
            if (gps.Count > 0)
            {
                long gp = w.WriteIfd(gps.Select(t => TiffWriter.Encode((int)t.Id, t.Data, t.Type)).ToList(), out _);
                entries.Add(TiffWriter.Encode(34853, (uint)gp, TiffTagDataType.Long));
            }
            if (d.SubDirectories.Count > 0)
            {
                var offs = new List<uint>();
                foreach (var s in d.SubDirectories) offs.Add((uint)WriteDir(w, s, out _));
                entries.Add(TiffWriter.Encode(330, offs.ToArray(), TiffTagDataType.Long));
            }
            foreach (var kv in d.Blocks)
            {
                var offs = new uint[kv.Value.Count];
                var cnts = new uint[kv.Value.Count];
                for (int i = 0; i < kv.Value.Count; i++)
                {
                    w.Align();
                    offs[i] = (uint)w.Pos; cnts[i] = (uint)kv.Value[i].Length;
                    w.Bytes(kv.Value[i]);
                }
                if (kv.Key[0] == 513)
                {
                    entries.Add(TiffWriter.Encode(513, offs[0], TiffTagDataType.Long));
                    entries.Add(TiffWriter.Encode(514, cnts[0], TiffTagDataType.Long));
                }
                else
                {
                    entries.Add(TiffWriter.Encode(kv.Key[0], offs, TiffTagDataType.Long));
                    entries.Add(TiffWriter.Encode(kv.Key[1], cnts, TiffTagDataType.Long));
                }
            }
            return w.WriteIfd(entries, out nextPatch);
        }
    }
}
