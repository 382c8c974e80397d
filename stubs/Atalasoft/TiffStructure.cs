// Stand-in for Atalasoft DotImage: reading and writing the TIFF structure (header, IFDs, typed
// entries) that TIFF files, EXIF blocks and TIFF-based RAW files share.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec.Tiff
{
    internal sealed class RawEntry
    {
        public int Tag;
        public TiffTagDataType Type;
        public int Count;
        public int ValueOffset;   // position of the value bytes inside the data block
        public byte[] Bytes;      // the value bytes as stored (file byte order)
    }

    internal sealed class RawIfd
    {
        public List<RawEntry> Entries = new List<RawEntry>();
        public int Next;
        public RawEntry Find(int tag) { return Entries.Find(e => e.Tag == tag); }
    }

    /// <summary>A TIFF structure inside a byte block (a whole file, or the body of an EXIF segment).</summary>
    internal sealed class TiffData
    {
        public readonly byte[] Data;
        public readonly bool BigEndian;
        public readonly int FirstIfd;

        public TiffData(byte[] data)
        {
            Data = data;
            if (data.Length < 8) throw new ImageException("Too short for TIFF data.");
            if (data[0] == 'I' && data[1] == 'I') BigEndian = false;
            else if (data[0] == 'M' && data[1] == 'M') BigEndian = true;
            else throw new ImageException("No TIFF byte-order mark.");
            if (U16(2) != 42) throw new ImageException("Not a TIFF structure (no 42).");
            FirstIfd = (int)U32(4);
        }

        public static bool IsTiff(byte[] head)
        {
            return head.Length >= 4 && ((head[0] == 'I' && head[1] == 'I' && head[2] == 42 && head[3] == 0) ||
                                        (head[0] == 'M' && head[1] == 'M' && head[2] == 0 && head[3] == 42));
        }

        public int U16(int pos) { return BigEndian ? (Data[pos] << 8) | Data[pos + 1] : Data[pos] | (Data[pos + 1] << 8); }
        public uint U32(int pos)
        {
            return BigEndian ? (uint)((Data[pos] << 24) | (Data[pos + 1] << 16) | (Data[pos + 2] << 8) | Data[pos + 3])
                             : (uint)(Data[pos] | (Data[pos + 1] << 8) | (Data[pos + 2] << 16) | (Data[pos + 3] << 24));
        }

        public static int TypeSize(TiffTagDataType t)
        {
            switch (t)
            {
                case TiffTagDataType.Byte: case TiffTagDataType.Ascii: case TiffTagDataType.SByte: case TiffTagDataType.Undefined: return 1;
                case TiffTagDataType.Short: case TiffTagDataType.SShort: return 2;
                case TiffTagDataType.Long: case TiffTagDataType.SLong: case TiffTagDataType.Float: case TiffTagDataType.Ifd: return 4;
                case TiffTagDataType.Rational: case TiffTagDataType.SRational: case TiffTagDataType.Double: return 8;
                default: return 1;
            }
        }

        public RawIfd ReadIfd(int offset)
        {
            if (offset <= 0 || offset + 2 > Data.Length) return null;
            int n = U16(offset);
            if (n == 0 || offset + 2 + n * 12 > Data.Length) return null;
            var ifd = new RawIfd();
            for (int i = 0; i < n; i++)
            {
                int p = offset + 2 + i * 12;
                var e = new RawEntry { Tag = U16(p), Type = (TiffTagDataType)U16(p + 2), Count = (int)U32(p + 4) };
                long size = (long)TypeSize(e.Type) * e.Count;
                if (e.Count < 0 || size > Data.Length) continue;
                int vo = size <= 4 ? p + 8 : (int)U32(p + 8);
                if (vo < 0 || vo + size > Data.Length) continue;
                e.ValueOffset = vo;
                e.Bytes = new byte[size];
                Buffer.BlockCopy(Data, vo, e.Bytes, 0, (int)size);
                ifd.Entries.Add(e);
            }
            int np = offset + 2 + n * 12;
            ifd.Next = np + 4 <= Data.Length ? (int)U32(np) : 0;
            return ifd;
        }

        /// <summary>All top-level IFDs (the chain from the header).</summary>
        public List<RawIfd> Chain()
        {
            var list = new List<RawIfd>();
            var seen = new HashSet<int>();
            int off = FirstIfd;
            while (off > 0 && seen.Add(off) && list.Count < 1000)
            {
                var ifd = ReadIfd(off);
                if (ifd == null) break;
                list.Add(ifd);
                off = ifd.Next;
            }
            return list;
        }

        public long[] Numbers(RawEntry e)
        {
            int sz = TypeSize(e.Type);
            var r = new long[e.Count];
            for (int i = 0; i < e.Count; i++)
            {
                int p = e.ValueOffset + i * sz;
                switch (e.Type)
                {
                    case TiffTagDataType.Short: r[i] = U16(p); break;
                    case TiffTagDataType.SShort: r[i] = (short)U16(p); break;
                    case TiffTagDataType.Long: case TiffTagDataType.Ifd: r[i] = U32(p); break;
                    case TiffTagDataType.SLong: r[i] = (int)U32(p); break;
                    default: r[i] = Data[p]; break;
                }
            }
            return r;
        }

        public long Number(RawIfd ifd, int tag, long dflt)
        {
            var e = ifd.Find(tag);
            if (e == null || e.Count == 0) return dflt;
            return Numbers(e)[0];
        }

        /// <summary>The entry's value as the program sees it: a single value or an array.</summary>
        public object Value(RawEntry e)
        {
            int sz = TypeSize(e.Type), n = e.Count;
            switch (e.Type)
            {
                case TiffTagDataType.Ascii:
                    {
                        int len = e.Bytes.Length;
                        while (len > 0 && e.Bytes[len - 1] == 0) len--;
                        return Encoding.GetEncoding(28591).GetString(e.Bytes, 0, len);
                    }
                case TiffTagDataType.Byte: case TiffTagDataType.Undefined: case TiffTagDataType.SByte:
                    if (n == 1 && e.Type != TiffTagDataType.Undefined) return e.Type == TiffTagDataType.SByte ? (object)(sbyte)e.Bytes[0] : e.Bytes[0];
                    return (byte[])e.Bytes.Clone();
                case TiffTagDataType.Short:
                    { var a = new ushort[n]; for (int i = 0; i < n; i++) a[i] = (ushort)U16(e.ValueOffset + 2 * i); return n == 1 ? (object)a[0] : a; }
                case TiffTagDataType.SShort:
                    { var a = new short[n]; for (int i = 0; i < n; i++) a[i] = (short)U16(e.ValueOffset + 2 * i); return n == 1 ? (object)a[0] : a; }
                case TiffTagDataType.Long: case TiffTagDataType.Ifd:
                    { var a = new uint[n]; for (int i = 0; i < n; i++) a[i] = U32(e.ValueOffset + 4 * i); return n == 1 ? (object)a[0] : a; }
                case TiffTagDataType.SLong:
                    { var a = new int[n]; for (int i = 0; i < n; i++) a[i] = (int)U32(e.ValueOffset + 4 * i); return n == 1 ? (object)a[0] : a; }
                case TiffTagDataType.Rational: case TiffTagDataType.SRational:
                    {
                        var a = new Rational[n];
                        for (int i = 0; i < n; i++)
                        {
                            uint nu = U32(e.ValueOffset + 8 * i), de = U32(e.ValueOffset + 8 * i + 4);
                            a[i] = e.Type == TiffTagDataType.Rational ? new Rational((long)nu, (long)de) : new Rational((int)nu, (int)de);
                        }
                        return n == 1 ? (object)a[0] : a;
                    }
                case TiffTagDataType.Float:
                    {
                        var a = new float[n];
                        for (int i = 0; i < n; i++) { var b = BitConverter.GetBytes(U32(e.ValueOffset + 4 * i)); a[i] = BitConverter.ToSingle(b, 0); }
                        return n == 1 ? (object)a[0] : a;
                    }
                case TiffTagDataType.Double:
                    {
                        var a = new double[n];
                        for (int i = 0; i < n; i++)
                        {
                            ulong hi = U32(e.ValueOffset + 8 * i + (BigEndian ? 0 : 4)), lo = U32(e.ValueOffset + 8 * i + (BigEndian ? 4 : 0));
                            a[i] = BitConverter.Int64BitsToDouble((long)((hi << 32) | lo));
                        }
                        return n == 1 ? (object)a[0] : a;
                    }
                default:
                    return (byte[])e.Bytes.Clone();
            }
        }

        /// <summary>Bytes of each strip/tile (or the JPEG thumbnail) named by an offsets/counts pair.</summary>
        public List<byte[]> Blocks(RawIfd ifd, int offsetsTag, int countsTag)
        {
            var list = new List<byte[]>();
            var eo = ifd.Find(offsetsTag); var ec = ifd.Find(countsTag);
            if (eo == null || ec == null) return list;
            var offs = Numbers(eo); var cnts = Numbers(ec);
            for (int i = 0; i < Math.Min(offs.Length, cnts.Length); i++)
            {
                long o = offs[i], c = cnts[i];
                if (o < 0 || c < 0 || o + c > Data.Length) c = Math.Max(0, Data.Length - o);
                var b = new byte[c];
                if (c > 0) Buffer.BlockCopy(Data, (int)o, b, 0, (int)c);
                list.Add(b);
            }
            return list;
        }
    }

    /// <summary>Writes a little-endian TIFF structure.</summary>
    internal sealed class TiffWriter
    {
        private readonly Stream _s;
        private readonly long _base;

        public TiffWriter(Stream s) { _s = s; _base = s.Position; }

        public long Pos { get { return _s.Position - _base; } }

        public void Header() { _s.Write(new byte[] { (byte)'I', (byte)'I', 42, 0, 0, 0, 0, 0 }, 0, 8); }

        public void PatchU32(long pos, uint v)
        {
            long keep = _s.Position;
            _s.Position = _base + pos;
            W32(v);
            _s.Position = keep;
        }

        public void W16(int v) { _s.WriteByte((byte)v); _s.WriteByte((byte)(v >> 8)); }
        public void W32(uint v) { _s.WriteByte((byte)v); _s.WriteByte((byte)(v >> 8)); _s.WriteByte((byte)(v >> 16)); _s.WriteByte((byte)(v >> 24)); }
        public void Bytes(byte[] b) { _s.Write(b, 0, b.Length); }
        public void Align() { if ((Pos & 1) != 0) _s.WriteByte(0); }

        public sealed class Entry
        {
            public int Tag; public TiffTagDataType Type; public int Count; public byte[] Value;
            public long ValuePatchPos = -1;   // where the 4-byte value/offset field was written
        }

        /// <summary>Encodes a value object (as TiffTag.Data holds it) into little-endian bytes.</summary>
        public static Entry Encode(int tag, object data, TiffTagDataType type)
        {
            var ms = new MemoryStream();
            int count = 0;
            Action<long> w16 = v => { ms.WriteByte((byte)v); ms.WriteByte((byte)(v >> 8)); };
            Action<long> w32 = v => { ms.WriteByte((byte)v); ms.WriteByte((byte)(v >> 8)); ms.WriteByte((byte)(v >> 16)); ms.WriteByte((byte)(v >> 24)); };
            if (data is string)
            {
                var b = Encoding.GetEncoding(28591).GetBytes((string)data + "\0");
                ms.Write(b, 0, b.Length); count = b.Length; type = TiffTagDataType.Ascii;
            }
            else if (data is byte[])
            {
                var b = (byte[])data; ms.Write(b, 0, b.Length); count = b.Length;
                if (type != TiffTagDataType.Undefined && type != TiffTagDataType.SByte) type = TiffTagDataType.Byte;
            }
            else
            {
                var arr = data as Array ?? new[] { data };
                foreach (var o in arr)
                {
                    count++;
                    switch (type)
                    {
                        case TiffTagDataType.Byte: case TiffTagDataType.SByte: case TiffTagDataType.Undefined: ms.WriteByte(System.Convert.ToByte(o)); break;
                        case TiffTagDataType.Short: case TiffTagDataType.SShort: w16(System.Convert.ToInt64(o)); break;
                        case TiffTagDataType.Long: case TiffTagDataType.SLong: case TiffTagDataType.Ifd: w32(System.Convert.ToInt64(o)); break;
                        case TiffTagDataType.Rational: case TiffTagDataType.SRational:
                            {
                                Rational r = o is Rational ? (Rational)o : Rational.FromDouble(System.Convert.ToDouble(o));
                                w32(r.Numerator); w32(r.Denominator); break;
                            }
                        case TiffTagDataType.Float: ms.Write(BitConverter.GetBytes(System.Convert.ToSingle(o)), 0, 4); break;
                        case TiffTagDataType.Double: ms.Write(BitConverter.GetBytes(System.Convert.ToDouble(o)), 0, 8); break;
                        default: w32(System.Convert.ToInt64(o)); type = TiffTagDataType.Long; break;
                    }
                }
            }
            return new Entry { Tag = tag, Type = type, Count = count, Value = ms.ToArray() };
        }

        /// <summary>
        /// Writes an IFD (entries sorted by tag) with its out-of-line values after it. Returns the
        /// position of the IFD; nextPatch gets the position of its next-IFD field.
        /// </summary>
        public long WriteIfd(List<Entry> entries, out long nextPatch)
        {
            entries.Sort((a, b) => a.Tag.CompareTo(b.Tag));
            Align();
            long ifdPos = Pos;
            W16(entries.Count);
            var later = new List<Entry>();
            foreach (var e in entries)
            {
                W16(e.Tag); W16((int)e.Type); W32((uint)e.Count);
                e.ValuePatchPos = Pos;
                if (e.Value.Length <= 4)
                {
                    var b = new byte[4]; Buffer.BlockCopy(e.Value, 0, b, 0, e.Value.Length); Bytes(b);
                }
                else { W32(0); later.Add(e); }
            }
            nextPatch = Pos;
            W32(0);
            foreach (var e in later)
            {
                Align();
                PatchU32(e.ValuePatchPos, (uint)Pos);
                Bytes(e.Value);
            }
            return ifdPos;
        }
    }
}
