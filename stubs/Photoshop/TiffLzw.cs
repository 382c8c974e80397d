// Plain stand-in for a host program: Photoshop's LZW-compressed TIFF, which the imaging stand-in's
// encoder (GDI+) cannot write: one strip of 8-bit RGB, compressed as TIFF 6.0 section 13 says.
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Atalasoft.Imaging;

namespace Photoshop
{
    internal static class TiffLzw
    {
        public static void Write(Stream stream, AtalaImage image)
        {
            int w = image.Width, h = image.Height;
            var rgb = new byte[w * h * 3];
            using (var bmp = image.ToBitmap())
            {
                var data = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                var row = new byte[w * 3];
                for (int y = 0; y < h; y++)
                {
                    Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
                    for (int x = 0; x < row.Length; x += 3)
                    {
                        rgb[y * row.Length + x] = row[x + 2]; rgb[y * row.Length + x + 1] = row[x + 1]; rgb[y * row.Length + x + 2] = row[x];
                    }
                }
                bmp.UnlockBits(data);
            }
            byte[] strip = Compress(rgb);
            const int entries = 13, extra = 8 + 2 + entries * 12 + 4;   // BitsPerSample, then the two resolutions, then the strip
            var o = new BinaryWriter(stream);
            o.Write(new byte[] { 0x49, 0x49, 42, 0 }); o.Write(8);
            o.Write((short)entries);
            Entry(o, 256, 4, 1, w); Entry(o, 257, 4, 1, h); Entry(o, 258, 3, 3, extra);
            Entry(o, 259, 3, 1, 5); Entry(o, 262, 3, 1, 2); Entry(o, 273, 4, 1, extra + 22); Entry(o, 277, 3, 1, 3);
            Entry(o, 278, 4, 1, h); Entry(o, 279, 4, 1, strip.Length); Entry(o, 282, 5, 1, extra + 6); Entry(o, 283, 5, 1, extra + 14);
            Entry(o, 284, 3, 1, 1); Entry(o, 296, 3, 1, 2);
            o.Write(0);
            o.Write((short)8); o.Write((short)8); o.Write((short)8);
            o.Write((int)image.Resolution.Width); o.Write(1); o.Write((int)image.Resolution.Height); o.Write(1);
            o.Write(strip);
            o.Flush();
        }

        private static void Entry(BinaryWriter o, int tag, short type, int count, int value)
        {
            o.Write((ushort)tag); o.Write(type); o.Write(count); o.Write(value);
        }

        /// <summary>Codes 256 (clear) and 257 (end), 9 to 12 bits wide as the next code passes 511, 1023, 2047.</summary>
        private static byte[] Compress(byte[] data)
        {
            var outp = new MemoryStream();
            var table = new Dictionary<int, int>();
            int acc = 0, bits = 0, width = 9, next = 258, prefix = -1;
            System.Action<int> put = code =>
            {
                acc = (acc << width) | code; bits += width;
                while (bits >= 8) { bits -= 8; outp.WriteByte((byte)(acc >> bits)); }
                acc &= (1 << bits) - 1;
            };
            put(256);
            foreach (byte b in data)
            {
                int code;
                if (prefix < 0) { prefix = b; continue; }
                if (table.TryGetValue((prefix << 8) | b, out code)) { prefix = code; continue; }
                put(prefix);
                table[(prefix << 8) | b] = next++;
                if (next == 4094) { put(256); table.Clear(); next = 258; width = 9; }
                else if (next == 512 || next == 1024 || next == 2048) width++;
                prefix = b;
            }
            if (prefix >= 0) put(prefix);
            put(257);
            if (bits > 0) outp.WriteByte((byte)(acc << (8 - bits)));
            return outp.ToArray();
        }
    }
}
