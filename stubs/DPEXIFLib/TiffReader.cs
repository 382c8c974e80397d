// Stand-in for DPEXIFLib: TIFF structure reading (headers, IFDs, entries) used for EXIF, maker notes
// and TIFF-based files.
using System.Collections.Generic;

namespace DPEXIFLib
{
    internal sealed class TiffEntry
    {
        public int Tag;
        public int Type;
        public int Count;
        public int EntryPos;   // absolute position of the 12-byte entry in the file
        public int ValuePos;   // absolute position of the value bytes, -1 when they lie outside the file
        public int Size;       // value size in bytes
    }

    internal sealed class TiffIfd
    {
        public bool BigEndian;
        public int Base;       // absolute position that the offsets in this IFD count from
        public int Position;   // absolute position of the IFD (its entry count)
        public int NextOffset; // offset of the next IFD, relative to Base, 0 when none
        public List<TiffEntry> Entries = new List<TiffEntry>();

        public TiffEntry Find(int tag)
        {
            foreach (TiffEntry e in Entries)
                if (e.Tag == tag)
                    return e;
            return null;
        }
    }

    internal static class TiffReader
    {
        private static readonly int[] TypeSizes = { 0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8, 4 };

        public static int TypeSize(int type)
        {
            return type > 0 && type < TypeSizes.Length ? TypeSizes[type] : 0;
        }

        public static bool IsTiffHeader(byte[] b, int pos)
        {
            if (pos + 8 > b.Length)
                return false;
            if (b[pos] == 'I' && b[pos + 1] == 'I')
                return U16(b, pos + 2, false) == 42;
            if (b[pos] == 'M' && b[pos + 1] == 'M')
                return U16(b, pos + 2, true) == 42;
            return false;
        }

        public static int U16(byte[] b, int pos, bool be)
        {
            if (pos < 0 || pos + 2 > b.Length)
                return 0;
            return be ? (b[pos] << 8) | b[pos + 1] : b[pos] | (b[pos + 1] << 8);
        }

        public static int I32(byte[] b, int pos, bool be)
        {
            if (pos < 0 || pos + 4 > b.Length)
                return 0;
            if (be)
                return (b[pos] << 24) | (b[pos + 1] << 16) | (b[pos + 2] << 8) | b[pos + 3];
            return b[pos] | (b[pos + 1] << 8) | (b[pos + 2] << 16) | (b[pos + 3] << 24);
        }

        public static void Put16(byte[] b, int pos, int v, bool be)
        {
            if (be) { b[pos] = (byte)(v >> 8); b[pos + 1] = (byte)v; }
            else { b[pos] = (byte)v; b[pos + 1] = (byte)(v >> 8); }
        }

        public static void Put32(byte[] b, int pos, int v, bool be)
        {
            if (be)
            {
                b[pos] = (byte)(v >> 24); b[pos + 1] = (byte)(v >> 16);
                b[pos + 2] = (byte)(v >> 8); b[pos + 3] = (byte)v;
            }
            else
            {
                b[pos] = (byte)v; b[pos + 1] = (byte)(v >> 8);
                b[pos + 2] = (byte)(v >> 16); b[pos + 3] = (byte)(v >> 24);
            }
        }

        // Reads the IFD at baseAbs + offset. limit is the end of the area the IFD must lie in (the
        // file, or the EXIF segment). Returns null when the IFD does not fit or is implausible.
        public static TiffIfd ReadIfd(byte[] b, int baseAbs, int offset, bool be, int limit, bool strictTypes)
        {
            long pos = (long)baseAbs + offset;
            if (offset <= 0 || pos + 2 > limit)
                return null;
            int count = U16(b, (int)pos, be);
            if (count == 0 || count > 1000 || pos + 2 + count * 12L > limit)
                return null;
            var ifd = new TiffIfd { BigEndian = be, Base = baseAbs, Position = (int)pos };
            int bad = 0;
            for (int i = 0; i < count; i++)
            {
                int ep = (int)pos + 2 + i * 12;
                var e = new TiffEntry
                {
                    Tag = U16(b, ep, be),
                    Type = U16(b, ep + 2, be),
                    Count = I32(b, ep + 4, be),
                    EntryPos = ep
                };
                int unit = TypeSize(e.Type);
                if (unit == 0 || e.Count < 0)
                {
                    bad++;
                    e.Size = 0;
                    e.ValuePos = ep + 8;
                }
                else
                {
                    long size = (long)unit * e.Count;
                    if (size <= 4)
                    {
                        e.Size = (int)size;
                        e.ValuePos = ep + 8;
                    }
                    else
                    {
                        long vp = (long)baseAbs + (uint)I32(b, ep + 8, be);
                        if (size > int.MaxValue || vp + size > limit)
                        {
                            e.Size = size > int.MaxValue ? int.MaxValue : (int)size;
                            e.ValuePos = -1;
                        }
                        else
                        {
                            e.Size = (int)size;
                            e.ValuePos = (int)vp;
                        }
                    }
                }
                ifd.Entries.Add(e);
            }
            if (strictTypes && bad * 2 > count)
                return null;
            long next = pos + 2 + count * 12L;
            ifd.NextOffset = next + 4 <= limit ? I32(b, (int)next, be) : 0;
            return ifd;
        }

        // The value of a LONG, SHORT or IFD entry (its first one).
        public static int EntryInt(byte[] b, TiffEntry e, bool be)
        {
            if (e == null || e.ValuePos < 0)
                return 0;
            if (e.Type == 3 || e.Type == 8)
                return U16(b, e.ValuePos, be);
            if (e.Type == 4 || e.Type == 9 || e.Type == 13)
                return I32(b, e.ValuePos, be);
            return 0;
        }

        public static int EntryInt(byte[] b, TiffEntry e, bool be, int index)
        {
            if (e == null || e.ValuePos < 0 || index >= e.Count)
                return 0;
            if (e.Type == 3 || e.Type == 8)
                return U16(b, e.ValuePos + index * 2, be);
            return I32(b, e.ValuePos + index * 4, be);
        }
    }
}
