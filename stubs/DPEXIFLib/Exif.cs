// Stand-in for DPEXIFLib: EXIF reading. Finds the TIFF structure (JPEG APP1 "Exif" or the TIFF file
// itself), its IFDs, the maker note and the Nikon sub-IFDs, and walks them tag by tag.
using System;
using System.Collections.Generic;
using System.Text;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        // IFD numbers as the program passes them to FirstTag.
        private const int IfdImage = 0;
        private const int IfdThumbnail = 1;
        private const int IfdExif = 2;
        private const int IfdGps = 4;
        private const int IfdMakerNote = 5;
        private const int IfdNikonCcd = 6;
        private const int IfdNikonThumb = 7;
        private const int IfdNikonJpeg = 8;

        private static readonly Encoding Latin1 = Encoding.GetEncoding(28591);

        private readonly TiffIfd[] ifds = new TiffIfd[10];
        private int tiffBase = -1;
        private bool mainBigEndian;
        private int makerNoteBase;
        private bool makerNoteBigEndian;
        private TiffIfd walkIfd;
        private int walkIndex;

        private void ClearExif()
        {
            Array.Clear(ifds, 0, ifds.Length);
            tiffBase = -1;
            mainBigEndian = false;
            makerNoteBase = 0;
            makerNoteBigEndian = false;
            walkIfd = null;
            walkIndex = 0;
        }

        private void ReadExif(int start)
        {
            ReadExif(start, buf.Length);
        }

        // start: position of the TIFF header; limit: end of the area holding the TIFF structure.
        private void ReadExif(int start, int limit)
        {
            if (!TiffReader.IsTiffHeader(buf, start))
                return;
            tiffBase = start;
            bool be = buf[start] == 'M';
            mainBigEndian = be;
            TiffIfd ifd0 = TiffReader.ReadIfd(buf, start, TiffReader.I32(buf, start + 4, be), be, limit, false);
            if (ifd0 == null)
                return;
            ifds[IfdImage] = ifd0;
            if (ifd0.NextOffset > 0)
                ifds[IfdThumbnail] = TiffReader.ReadIfd(buf, start, ifd0.NextOffset, be, limit, true);

            TiffEntry exifPtr = ifd0.Find(0x8769);
            if (exifPtr != null)
                ifds[IfdExif] = TiffReader.ReadIfd(buf, start, TiffReader.EntryInt(buf, exifPtr, be), be, limit, false);
            TiffEntry gpsPtr = ifd0.Find(0x8825);
            if (gpsPtr != null)
                ifds[IfdGps] = TiffReader.ReadIfd(buf, start, TiffReader.EntryInt(buf, gpsPtr, be), be, limit, false);

            if (ifds[IfdExif] != null)
                ReadMakerNote(ifds[IfdExif].Find(0x927C), limit);

            // Sub-IFDs (NEF and other raw files): the one with a JPEG is the embedded full preview,
            // the first other one holds the sensor (CCD) data.
            TiffEntry subs = ifd0.Find(0x14A);
            if (subs != null)
            {
                for (int i = 0; i < subs.Count && i < 8; i++)
                {
                    TiffIfd sub = TiffReader.ReadIfd(buf, start, TiffReader.EntryInt(buf, subs, be, i), be, limit, true);
                    if (sub == null)
                        continue;
                    if (sub.Find(0x201) != null)
                    {
                        if (ifds[IfdNikonJpeg] == null)
                            ifds[IfdNikonJpeg] = sub;
                    }
                    else if (ifds[IfdNikonCcd] == null)
                    {
                        ifds[IfdNikonCcd] = sub;
                    }
                }
            }
        }

        private void ReadMakerNote(TiffEntry note, int limit)
        {
            if (note == null || note.ValuePos < 0 || note.Size < 14)
                return;
            int p = note.ValuePos;
            string make = TagString(ifds[IfdImage], 0x10F).Trim().ToUpperInvariant();
            TiffIfd ifd = null;
            if (StartsWith(p, "Nikon\0") && buf[p + 6] == 2 && TiffReader.IsTiffHeader(buf, p + 10))
            {
                // Nikon type 3: an own TIFF header 10 bytes in; offsets count from that header.
                int hb = p + 10;
                bool be = buf[hb] == 'M';
                ifd = TiffReader.ReadIfd(buf, hb, TiffReader.I32(buf, hb + 4, be), be, limit, false);
            }
            else if (StartsWith(p, "Nikon\0"))
            {
                // Nikon type 1: the IFD follows an 8-byte header; offsets count from the EXIF header.
                ifd = TiffReader.ReadIfd(buf, tiffBase, p + 8 - tiffBase, mainBigEndian, limit, false);
            }
            else if (make.StartsWith("NIKON") || make.StartsWith("CANON"))
            {
                ifd = TiffReader.ReadIfd(buf, tiffBase, p - tiffBase, mainBigEndian, limit, false);
            }
            else
            {
                // Other makers: only a maker note that is a plain IFD is read.
                ifd = TiffReader.ReadIfd(buf, tiffBase, p - tiffBase, mainBigEndian, limit, true);
            }
            if (ifd == null)
                return;
            ifds[IfdMakerNote] = ifd;
            makerNoteBase = ifd.Base;
            makerNoteBigEndian = ifd.BigEndian;

            // Nikon preview IFD (maker-note tag 0x11), offsets relative to the maker note.
            TiffEntry preview = ifd.Find(0x11);
            if (preview != null && make.StartsWith("NIKON"))
                ifds[IfdNikonThumb] = TiffReader.ReadIfd(buf, ifd.Base, TiffReader.EntryInt(buf, preview, ifd.BigEndian), ifd.BigEndian, limit, true);
        }

        private bool StartsWith(int pos, string s)
        {
            if (pos + s.Length > buf.Length)
                return false;
            for (int i = 0; i < s.Length; i++)
                if (buf[pos + i] != s[i])
                    return false;
            return true;
        }

        private string TagString(TiffIfd ifd, int tag)
        {
            if (ifd == null)
                return "";
            TiffEntry e = ifd.Find(tag);
            return e == null ? "" : EntryString(e);
        }

        private string EntryString(TiffEntry e)
        {
            if (e.ValuePos < 0 || e.Size == 0)
                return "";
            int n = e.Size;
            if (e.Type == (int)TagTypes.ttASCII)
            {
                int z = Array.IndexOf(buf, (byte)0, e.ValuePos, n);
                if (z >= 0)
                    n = z - e.ValuePos;
            }
            return Latin1.GetString(buf, e.ValuePos, n);
        }

        private TiffEntry CurrentTag
        {
            get
            {
                if (walkIfd == null || walkIndex < 0 || walkIndex >= walkIfd.Entries.Count)
                    return null;
                return walkIfd.Entries[walkIndex];
            }
        }

        // Starts a walk of the given IFD; 1 when it has a first tag.
        public int FirstTag(short ifd = 0)
        {
            walkIfd = null;
            walkIndex = 0;
            if (buf == null || ifd < 0 || ifd >= ifds.Length || ifds[ifd] == null || ifds[ifd].Entries.Count == 0)
                return 0;
            walkIfd = ifds[ifd];
            return 1;
        }

        // Moves the walk that FirstTag began to its next tag; 1 while there is one.
        public int NextTag(short ifd = 0)
        {
            if (walkIfd == null)
                return 0;
            walkIndex++;
            return CurrentTag != null ? 1 : 0;
        }

        public int GetTagCode()
        {
            TiffEntry e = CurrentTag;
            return e == null ? 0 : e.Tag;
        }

        public int GetTagType()
        {
            TiffEntry e = CurrentTag;
            return e == null ? 0 : e.Type;
        }

        // Size of the tag's data in bytes.
        public int GetTagSize()
        {
            TiffEntry e = CurrentTag;
            return e == null ? 0 : e.Size;
        }

        // Number of values in the tag.
        public int GetTagLength()
        {
            TiffEntry e = CurrentTag;
            return e == null ? 0 : e.Count;
        }

        public ByteOrderTypes GetTagByteOrder()
        {
            bool be = walkIfd != null ? walkIfd.BigEndian : mainBigEndian;
            return be ? ByteOrderTypes.boBigEndian : ByteOrderTypes.boLittleEndian;
        }

        // The index-th 32-bit word of the tag's data. swap 0 reads it little-endian as stored; any
        // other value reads it in the byte order of the tag's IFD.
        public int GetTagDataLong(short index, short swap)
        {
            int pos = DataPosition(index, 4);
            if (pos < 0)
                return 0;
            return TiffReader.I32(buf, pos, swap != 0 && walkIfd.BigEndian);
        }

        // The index-th 16-bit word of the tag's data, with swap as for GetTagDataLong.
        public short GetTagDataShort(short index, short swap)
        {
            int pos = DataPosition(index, 2);
            if (pos < 0)
                return 0;
            return (short)TiffReader.U16(buf, pos, swap != 0 && walkIfd.BigEndian);
        }

        private int DataPosition(int index, int unit)
        {
            TiffEntry e = CurrentTag;
            if (e == null || e.ValuePos < 0 || index < 0)
                return -1;
            int room = Math.Max(e.Size, e.ValuePos == e.EntryPos + 8 ? 4 : 0);
            if ((long)index * unit + unit > room)
                return -1;
            return e.ValuePos + index * unit;
        }

        // The tag's data as a string of byte-sized characters; an ASCII tag ends at its first NUL.
        public string GetTagDataVBString()
        {
            TiffEntry e = CurrentTag;
            return e == null ? "" : EntryString(e);
        }

        // Copies up to size bytes of the tag's data into buffer; returns the number copied.
        public int GetTagData(byte[] buffer, int size)
        {
            TiffEntry e = CurrentTag;
            if (e == null || e.ValuePos < 0 || buffer == null)
                return 0;
            int n = Math.Min(e.Size, Math.Min(size, buffer.Length));
            if (n <= 0)
                return 0;
            Buffer.BlockCopy(buf, e.ValuePos, buffer, 0, n);
            return n;
        }

        // Sets the first value of the current SHORT tag; the change is written by SaveAs.
        public int ModifyTagShort(short value)
        {
            TiffEntry e = CurrentTag;
            if (e == null || e.ValuePos < 0 || (e.Type != (int)TagTypes.ttSHORT && e.Type != (int)TagTypes.ttSSHORT) || e.Count < 1)
                return 0;
            TiffReader.Put16(buf, e.ValuePos, value, walkIfd.BigEndian);
            return 1;
        }

        // Absolute file position that the maker note's offsets count from (for Nikon type 3 notes
        // the note's own TIFF header, otherwise the EXIF TIFF header); 0 without a maker note.
        public int MakerNoteOffset
        {
            get { return ifds[IfdMakerNote] != null ? makerNoteBase : 0; }
        }

        public ByteOrderTypes GetMakerNoteByteOrder()
        {
            return makerNoteBigEndian ? ByteOrderTypes.boBigEndian : ByteOrderTypes.boLittleEndian;
        }

        public string GetModelVBString()
        {
            return buf == null ? "" : TagString(ifds[IfdImage], 0x110).Trim();
        }
    }
}
