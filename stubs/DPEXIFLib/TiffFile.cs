// Stand-in for DPEXIFLib: writing IPTC (tag 33723) and ICC (tag 34675) into a TIFF-based file. The new
// data is appended; an existing tag is pointed at it, and when IFD0 lacks the tag a copy of IFD0 with
// the added entries is appended and the header pointed at it. Everything else stays where it was.
using System.Collections.Generic;
using System.IO;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        private byte[] BuildTiff()
        {
            TiffIfd ifd0 = ifds[IfdImage];
            if (ifd0 == null || tiffBase != 0)
                return null;
            bool be = ifd0.BigEndian;
            var extra = new SortedDictionary<int, byte[]>();
            if (iptcChanged && iptc != null)
                extra[33723] = IptcBytes();
            if (iccChanged && icc != null && icc.Length > 0)
                extra[34675] = icc;

            var ms = new MemoryStream(buf.Length + 4096);
            ms.Write(buf, 0, buf.Length);
            var patches = new Dictionary<int, byte[]>();   // entry position -> new entry
            var entries = new SortedDictionary<int, byte[]>();
            foreach (TiffEntry e in ifd0.Entries)
                entries[e.Tag] = Slice(buf, e.EntryPos, 12);
            bool newIfd = false;
            foreach (KeyValuePair<int, byte[]> x in extra)
            {
                byte[] data = x.Value.Length > 4 ? x.Value : Pad(x.Value, 8);
                if ((ms.Length & 1) != 0)
                    ms.WriteByte(0);
                int offset = (int)ms.Length;
                ms.Write(data, 0, data.Length);
                byte[] entry = new byte[12];
                TiffReader.Put16(entry, 0, x.Key, be);
                TiffReader.Put16(entry, 2, (int)TagTypes.ttUNDEFINED, be);
                TiffReader.Put32(entry, 4, data.Length, be);
                TiffReader.Put32(entry, 8, offset, be);
                TiffEntry old = ifd0.Find(x.Key);
                if (old != null)
                    patches[old.EntryPos] = entry;
                else
                    newIfd = true;
                entries[x.Key] = entry;
            }
            int ifdPos = 0;
            if (newIfd)
            {
                if ((ms.Length & 1) != 0)
                    ms.WriteByte(0);
                ifdPos = (int)ms.Length;
                byte[] head = new byte[2];
                TiffReader.Put16(head, 0, entries.Count, be);
                ms.Write(head, 0, 2);
                foreach (byte[] entry in entries.Values)
                    ms.Write(entry, 0, 12);
                byte[] next = new byte[4];
                TiffReader.Put32(next, 0, ifd0.NextOffset, be);
                ms.Write(next, 0, 4);
            }
            byte[] output = ms.ToArray();
            foreach (KeyValuePair<int, byte[]> p in patches)
                System.Buffer.BlockCopy(p.Value, 0, output, p.Key, 12);
            if (newIfd)
                TiffReader.Put32(output, 4, ifdPos, be);
            return output;
        }

        private static byte[] Pad(byte[] data, int length)
        {
            byte[] r = new byte[length];
            System.Buffer.BlockCopy(data, 0, r, 0, data.Length);
            return r;
        }
    }
}
