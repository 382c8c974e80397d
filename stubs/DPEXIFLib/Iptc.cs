// Stand-in for DPEXIFLib: IPTC-IIM records. Read from the Photoshop resource 0x0404 (JPEG APP13, TIFF
// tag 34377) or TIFF tag 33723; walked, inserted, updated and deleted in memory; written back by SaveAs.
// Text is read as UTF-8 when record 1:90 says so, else as Latin-1; text that Latin-1 cannot hold
// switches the whole block to UTF-8 and sets 1:90, as other programs expect.
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        private sealed class IptcRecord
        {
            public int Record;
            public int DataSet;
            public byte[] Data;
        }

        private static readonly byte[] Utf8Marker = { 0x1B, 0x25, 0x47 };

        private List<IptcRecord> iptc;     // null when the file has no IPTC block
        private int iptcCursor = -1;
        private bool iptcUtf8;
        private bool iptcChanged;

        private void ClearIptc()
        {
            iptc = null;
            iptcCursor = -1;
            iptcUtf8 = false;
            iptcChanged = false;
        }

        private void ReadIptcFromFile()
        {
            byte[] block = null;
            if (isJpeg)
            {
                block = FindResource(JpegPhotoshopResources(), 0x0404);
            }
            else if (ifds[IfdImage] != null)
            {
                TiffEntry e = ifds[IfdImage].Find(33723);
                if (e != null && e.ValuePos >= 0)
                    block = Slice(buf, e.ValuePos, e.Size);
                if (block == null)
                {
                    e = ifds[IfdImage].Find(34377);
                    if (e != null && e.ValuePos >= 0)
                        block = FindResource(Slice(buf, e.ValuePos, e.Size), 0x0404);
                }
            }
            if (block != null)
                ParseIptc(block);
        }

        private static byte[] Slice(byte[] b, int pos, int n)
        {
            byte[] r = new byte[n];
            Buffer.BlockCopy(b, pos, r, 0, n);
            return r;
        }

        private void ParseIptc(byte[] b)
        {
            iptc = new List<IptcRecord>();
            int p = 0;
            while (p + 5 <= b.Length && b[p] == 0x1C)
            {
                int record = b[p + 1], dataSet = b[p + 2];
                int length = (b[p + 3] << 8) | b[p + 4];
                p += 5;
                if ((length & 0x8000) != 0)
                {
                    // Extended dataset: the low 15 bits give how many bytes hold the length.
                    int n = length & 0x7FFF;
                    if (n > 4 || p + n > b.Length)
                        break;
                    length = 0;
                    for (int i = 0; i < n; i++)
                        length = (length << 8) | b[p + i];
                    p += n;
                }
                if (length < 0 || p + length > b.Length)
                    break;
                iptc.Add(new IptcRecord { Record = record, DataSet = dataSet, Data = Slice(b, p, length) });
                p += length;
            }
            IptcRecord cs = iptc.Find(r => r.Record == 1 && r.DataSet == 90);
            iptcUtf8 = cs != null && cs.Data.Length >= 3 && cs.Data[0] == 0x1B && cs.Data[1] == 0x25 && cs.Data[2] == 0x47;
        }

        private byte[] IptcBytes()
        {
            var ms = new MemoryStream();
            foreach (IptcRecord r in iptc)
            {
                ms.WriteByte(0x1C);
                ms.WriteByte((byte)r.Record);
                ms.WriteByte((byte)r.DataSet);
                if (r.Data.Length < 0x8000)
                {
                    ms.WriteByte((byte)(r.Data.Length >> 8));
                    ms.WriteByte((byte)r.Data.Length);
                }
                else
                {
                    ms.WriteByte(0x80);
                    ms.WriteByte(4);
                    for (int shift = 24; shift >= 0; shift -= 8)
                        ms.WriteByte((byte)(r.Data.Length >> shift));
                }
                ms.Write(r.Data, 0, r.Data.Length);
            }
            return ms.ToArray();
        }

        // Walkable records are the application record's (2) datasets, less the record version 2:00.
        private static bool Walkable(IptcRecord r)
        {
            return r.Record == 2 && r.DataSet != 0;
        }

        private int WalkFrom(int index)
        {
            if (iptc == null)
                return -1;
            for (int i = Math.Max(index, 0); i < iptc.Count; i++)
                if (Walkable(iptc[i]))
                    return i;
            return -1;
        }

        private IptcRecord CurrentRecord
        {
            get { return iptc != null && iptcCursor >= 0 && iptcCursor < iptc.Count ? iptc[iptcCursor] : null; }
        }

        private string DecodeText(byte[] data)
        {
            return (iptcUtf8 ? Encoding.UTF8 : Latin1).GetString(data);
        }

        private byte[] EncodeText(string text)
        {
            text = text ?? "";
            if (!iptcUtf8)
            {
                foreach (char c in text)
                {
                    if (c > 0xFF)
                    {
                        SwitchToUtf8();
                        break;
                    }
                }
            }
            return (iptcUtf8 ? Encoding.UTF8 : Latin1).GetBytes(text);
        }

        private void SwitchToUtf8()
        {
            foreach (IptcRecord r in iptc)
                if (Walkable(r))
                    r.Data = Encoding.UTF8.GetBytes(Latin1.GetString(r.Data));
            IptcRecord cs = iptc.Find(r => r.Record == 1 && r.DataSet == 90);
            if (cs == null)
            {
                int at = iptc.FindIndex(r => r.Record > 1 || (r.Record == 1 && r.DataSet > 90));
                cs = new IptcRecord { Record = 1, DataSet = 90 };
                iptc.Insert(at < 0 ? iptc.Count : at, cs);
                if (iptcCursor >= (at < 0 ? iptc.Count - 1 : at))
                    iptcCursor++;
            }
            cs.Data = (byte[])Utf8Marker.Clone();
            iptcUtf8 = true;
        }

        // Makes an empty IPTC block (record version 4) when the file has none: 1 then, 0 when the
        // file already has one.
        public int IPTCCreate()
        {
            if (buf == null || iptc != null)
                return 0;
            iptc = new List<IptcRecord> { new IptcRecord { Record = 2, DataSet = 0, Data = new byte[] { 0, 4 } } };
            iptcCursor = -1;
            iptcChanged = true;
            return 1;
        }

        public int IPTCFirstTag()
        {
            iptcCursor = WalkFrom(0);
            return iptcCursor >= 0 ? 1 : 0;
        }

        public int IPTCNextTag()
        {
            if (iptcCursor < 0)
                return 0;
            iptcCursor = WalkFrom(iptcCursor + 1);
            return iptcCursor >= 0 ? 1 : 0;
        }

        public int IPTCGetTagCode()
        {
            IptcRecord r = CurrentRecord;
            return r == null ? 0 : r.DataSet;
        }

        // Length of the current record's data in bytes.
        public int IPTCGetTagLength()
        {
            IptcRecord r = CurrentRecord;
            return r == null ? 0 : r.Data.Length;
        }

        public string IPTCGetTagDataVBString()
        {
            IptcRecord r = CurrentRecord;
            return r == null ? "" : DecodeText(r.Data);
        }

        // Adds a record, after the records of the same or lower dataset number; the block is created
        // first when the file has none. The new record becomes the current one.
        public int IPTCInsertTag(short code, string text)
        {
            if (buf == null || code <= 0 || code > 255)
                return 0;
            if (iptc == null)
                IPTCCreate();
            var rec = new IptcRecord { Record = 2, DataSet = code };
            rec.Data = EncodeText(text);
            int at = iptc.FindIndex(r => r.Record > 2 || (r.Record == 2 && r.DataSet > code));
            if (at < 0)
                at = iptc.Count;
            iptc.Insert(at, rec);
            iptcCursor = at;
            iptcChanged = true;
            return 1;
        }

        // Replaces the text of the current record, or of the first record with this code when the
        // current one has another code.
        public int IPTCUpdateTag(short code, string text)
        {
            if (iptc == null)
                return 0;
            IptcRecord r = CurrentRecord;
            if (r == null || !Walkable(r) || r.DataSet != code)
            {
                int i = iptc.FindIndex(x => Walkable(x) && x.DataSet == code);
                if (i < 0)
                    return 0;
                iptcCursor = i;
            }
            byte[] data = EncodeText(text);
            CurrentRecord.Data = data;
            iptcChanged = true;
            return 1;
        }

        // Removes the current record; the record after it becomes current. 1 while there is one.
        public int IPTCDeleteTag()
        {
            if (CurrentRecord == null)
                return 0;
            iptc.RemoveAt(iptcCursor);
            iptcChanged = true;
            iptcCursor = WalkFrom(iptcCursor);
            return iptcCursor >= 0 ? 1 : 0;
        }

        private sealed class PhotoshopResource
        {
            public int Id;
            public byte[] Name;   // Pascal string as stored, padded to an even length
            public byte[] Data;
        }

        // Photoshop image resources: the data of resource id, or null.
        private static byte[] FindResource(byte[] resources, int id)
        {
            if (resources == null)
                return null;
            foreach (PhotoshopResource r in ParseResources(resources))
                if (r.Id == id)
                    return r.Data;
            return null;
        }

        private static List<PhotoshopResource> ParseResources(byte[] b)
        {
            var list = new List<PhotoshopResource>();
            int p = 0;
            while (p + 12 <= b.Length && b[p] == '8' && b[p + 1] == 'B' && b[p + 2] == 'I' && b[p + 3] == 'M')
            {
                int id = (b[p + 4] << 8) | b[p + 5];
                int nameSize = (b[p + 6] + 2) & ~1;
                int q = p + 6 + nameSize;
                if (q + 4 > b.Length)
                    break;
                int size = TiffReader.I32(b, q, true);
                if (size < 0 || q + 4 + size > b.Length)
                    break;
                list.Add(new PhotoshopResource { Id = id, Name = Slice(b, p + 6, nameSize), Data = Slice(b, q + 4, size) });
                p = q + 4 + ((size + 1) & ~1);
            }
            return list;
        }

        // The Photoshop resources of the file with resource 0x0404 replaced by the current IPTC
        // block (added when missing), and the IPTC digest 0x0425, when present, brought up to date.
        private byte[] PhotoshopResourcesWithIptc(byte[] existing)
        {
            byte[] block = IptcBytes();
            List<PhotoshopResource> list = existing != null ? ParseResources(existing) : new List<PhotoshopResource>();
            PhotoshopResource iim = list.Find(r => r.Id == 0x0404);
            if (iim == null)
            {
                iim = new PhotoshopResource { Id = 0x0404, Name = new byte[2] };
                list.Add(iim);
            }
            iim.Data = block;
            PhotoshopResource digest = list.Find(r => r.Id == 0x0425);
            if (digest != null)
            {
                using (MD5 md5 = MD5.Create())
                    digest.Data = md5.ComputeHash(block);
            }

            var ms = new MemoryStream();
            foreach (PhotoshopResource r in list)
            {
                ms.Write(new byte[] { (byte)'8', (byte)'B', (byte)'I', (byte)'M', (byte)(r.Id >> 8), (byte)r.Id }, 0, 6);
                ms.Write(r.Name, 0, r.Name.Length);
                byte[] size = new byte[4];
                TiffReader.Put32(size, 0, r.Data.Length, true);
                ms.Write(size, 0, 4);
                ms.Write(r.Data, 0, r.Data.Length);
                if ((r.Data.Length & 1) != 0)
                    ms.WriteByte(0);
            }
            return ms.ToArray();
        }
    }
}
