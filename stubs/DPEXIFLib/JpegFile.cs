// Stand-in for DPEXIFLib: JPEG marker segments, read on Open and rewritten by SaveAs with new IPTC
// (APP13 Photoshop 3.0, resource 0x0404) and ICC (APP2 ICC_PROFILE) segments; the image data is
// copied unchanged.
using System.Collections.Generic;
using System.IO;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        private sealed class JpegSegment
        {
            public int Marker;
            public int Pos;     // position of the 0xFF marker byte
            public int Length;  // whole segment: marker, length field and data
        }

        private const string PhotoshopHeader = "Photoshop 3.0\0";
        private const string IccHeader = "ICC_PROFILE\0";

        private readonly List<JpegSegment> segments = new List<JpegSegment>();
        private int scanPos;   // where the segments stop (SOS or EOI); copied as it is from here

        private void ReadJpegSegments()
        {
            segments.Clear();
            int pos = 2;
            scanPos = buf.Length;
            while (pos + 4 <= buf.Length)
            {
                if (buf[pos] != 0xFF)
                {
                    scanPos = pos;
                    break;
                }
                int marker = buf[pos + 1];
                if (marker == 0xFF)
                {
                    pos++;
                    continue;
                }
                if (marker == 0xDA || marker == 0xD9)
                {
                    scanPos = pos;
                    break;
                }
                int length = (marker >= 0xD0 && marker <= 0xD7) || marker == 0x01 ? 2 : 2 + TiffReader.U16(buf, pos + 2, true);
                if (pos + length > buf.Length)
                {
                    scanPos = pos;
                    break;
                }
                segments.Add(new JpegSegment { Marker = marker, Pos = pos, Length = length });
                if (marker == 0xE1 && tiffBase < 0 && length > 16 && StartsWith(pos + 4, "Exif\0\0"))
                    ReadExif(pos + 10, pos + length);
                pos += length;
            }
        }

        private bool IsPhotoshopSegment(JpegSegment s)
        {
            return s.Marker == 0xED && StartsWith(s.Pos + 4, PhotoshopHeader);
        }

        private bool IsIccSegment(JpegSegment s)
        {
            return s.Marker == 0xE2 && s.Length > 18 && StartsWith(s.Pos + 4, IccHeader);
        }

        // The resource blocks of all Photoshop APP13 segments, joined.
        private byte[] JpegPhotoshopResources()
        {
            var ms = new MemoryStream();
            foreach (JpegSegment s in segments)
            {
                if (!IsPhotoshopSegment(s))
                    continue;
                int start = s.Pos + 4 + PhotoshopHeader.Length;
                ms.Write(buf, start, s.Pos + s.Length - start);
            }
            return ms.Length > 0 ? ms.ToArray() : null;
        }

        // The ICC profile from the APP2 chunks, put together in their sequence order.
        private byte[] JpegIccProfile()
        {
            var chunks = new SortedDictionary<int, JpegSegment>();
            foreach (JpegSegment s in segments)
                if (IsIccSegment(s))
                    chunks[buf[s.Pos + 16]] = s;
            if (chunks.Count == 0)
                return null;
            var ms = new MemoryStream();
            foreach (JpegSegment s in chunks.Values)
            {
                int start = s.Pos + 18;
                ms.Write(buf, start, s.Pos + s.Length - start);
            }
            return ms.ToArray();
        }

        private byte[] BuildJpeg()
        {
            var newIptc = new List<byte[]>();
            if (iptcChanged)
            {
                byte[] resources = PhotoshopResourcesWithIptc(JpegPhotoshopResources());
                foreach (byte[] part in Split(resources, 65533 - PhotoshopHeader.Length))
                    newIptc.Add(Segment(0xED, Latin1.GetBytes(PhotoshopHeader), part));
            }
            var newIcc = new List<byte[]>();
            if (iccChanged && icc != null && icc.Length > 0)
            {
                List<byte[]> parts = Split(icc, 65533 - 14);
                if (parts.Count > 255)
                    return null;
                for (int i = 0; i < parts.Count; i++)
                {
                    byte[] head = new byte[14];
                    Latin1.GetBytes(IccHeader, 0, 12, head, 0);
                    head[12] = (byte)(i + 1);
                    head[13] = (byte)parts.Count;
                    newIcc.Add(Segment(0xE2, head, parts[i]));
                }
            }

            var output = new MemoryStream(buf.Length + 4096);
            output.WriteByte(0xFF);
            output.WriteByte(0xD8);
            bool iccDone = !iccChanged, iptcDone = !iptcChanged;
            foreach (JpegSegment s in segments)
            {
                bool leadingApp = s.Marker == 0xE0 || s.Marker == 0xE1;
                if (!iccDone && (IsIccSegment(s) || !leadingApp))
                {
                    WriteAll(output, newIcc);
                    iccDone = true;
                }
                bool app = s.Marker >= 0xE0 && s.Marker <= 0xEF;
                if (!iptcDone && (IsPhotoshopSegment(s) || !app))
                {
                    WriteAll(output, newIptc);
                    iptcDone = true;
                }
                if ((iccChanged && IsIccSegment(s)) || (iptcChanged && IsPhotoshopSegment(s)))
                    continue;
                output.Write(buf, s.Pos, s.Length);
            }
            if (!iccDone)
                WriteAll(output, newIcc);
            if (!iptcDone)
                WriteAll(output, newIptc);
            output.Write(buf, scanPos, buf.Length - scanPos);
            return output.ToArray();
        }

        private static void WriteAll(Stream output, List<byte[]> parts)
        {
            foreach (byte[] p in parts)
                output.Write(p, 0, p.Length);
        }

        private static List<byte[]> Split(byte[] data, int size)
        {
            var parts = new List<byte[]>();
            for (int i = 0; i < data.Length || parts.Count == 0; i += size)
            {
                int n = System.Math.Min(size, data.Length - i);
                byte[] p = new byte[n];
                System.Buffer.BlockCopy(data, i, p, 0, n);
                parts.Add(p);
            }
            return parts;
        }

        private static byte[] Segment(int marker, byte[] head, byte[] data)
        {
            int length = 2 + head.Length + data.Length;
            byte[] s = new byte[2 + length];
            s[0] = 0xFF;
            s[1] = (byte)marker;
            TiffReader.Put16(s, 2, length, true);
            System.Buffer.BlockCopy(head, 0, s, 4, head.Length);
            System.Buffer.BlockCopy(data, 0, s, 4 + head.Length, data.Length);
            return s;
        }
    }
}
