// Stand-in for DPEXIFLib: NEF development. No served package decodes Nikon raw sensor data, so the
// bitmap comes from the largest JPEG preview embedded in the file (sub-IFD, IFD0/IFD1 or the maker
// note's preview IFD), scaled for the requested mode. That preview is already rendered by the camera,
// so the white-balance gains, colour matrix, colour map and profiles, which act on raw sensor values,
// are kept but not applied to it.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        private bool matrixEnabled;
        private readonly double[,] matrix = { { 1, 0, 0 }, { 0, 1, 0 }, { 0, 0, 1 } };
        private string nefColorMap = "";
        private string displayProfile = "", workingProfile = "";

        public void EnableMatrix(int enable)
        {
            matrixEnabled = enable != 0;
        }

        public int SetMatrixValue(short row, short column, int numerator, int denominator)
        {
            if (row < 0 || row > 2 || column < 0 || column > 2 || denominator == 0)
                return 0;
            matrix[row, column] = (double)numerator / denominator;
            return 1;
        }

        public int SetNEFColorMapVBString(string map, int length)
        {
            map = map ?? "";
            nefColorMap = map.Length > length && length >= 0 ? map.Substring(0, length) : map;
            return nefColorMap.Length;
        }

        public int SetDisplayProfilePaths(string displayProfile, string workingProfile)
        {
            this.displayProfile = displayProfile ?? "";
            this.workingProfile = workingProfile ?? "";
            return 1;
        }

        // Mode 0 clears the transform (1). Building one (mode 1) needs a colour engine this stand-in
        // does not have, so it answers 0 and the program goes on without a transform.
        public int SetColorTransform(int mode, string inputProfile, string proofProfile, string outputProfile)
        {
            return mode == 0 ? 1 : 0;
        }

        // A GDI bitmap handle (full width) of the developed image, 0 when the file has no preview.
        // mode: 0 and 3 full size, 1 and 2 half, 4 and 5 a quarter of the sensor width.
        public long GetNEFBitmap(int maxValue, int red, int green, int blue, int mode)
        {
            byte[] jpeg = LargestPreview();
            if (jpeg == null)
                return 0;
            try
            {
                using (var ms = new MemoryStream(jpeg))
                using (var preview = new Bitmap(ms))
                {
                    int divide = mode == 1 || mode == 2 ? 2 : mode == 4 || mode == 5 ? 4 : 1;
                    int sensorWidth = 0;
                    if (ifds[IfdNikonCcd] != null)
                        sensorWidth = TiffReader.EntryInt(buf, ifds[IfdNikonCcd].Find(0x100), ifds[IfdNikonCcd].BigEndian);
                    if (sensorWidth <= 0)
                        sensorWidth = preview.Width;
                    int width = Math.Max(1, sensorWidth / divide);
                    if (width > preview.Width)
                        width = preview.Width;
                    int height = Math.Max(1, (int)((long)preview.Height * width / preview.Width));
                    using (var result = new Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
                    {
                        using (Graphics g = Graphics.FromImage(result))
                        {
                            g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                            g.DrawImage(preview, 0, 0, width, height);
                        }
                        return result.GetHbitmap().ToInt64();
                    }
                }
            }
            catch (ArgumentException)
            {
                return 0;
            }
        }

        private byte[] LargestPreview()
        {
            if (buf == null || tiffBase < 0)
                return null;
            int bestPos = -1, bestLength = 0;
            int[] candidates = { IfdNikonJpeg, IfdImage, IfdThumbnail, IfdNikonThumb, IfdNikonCcd };
            foreach (int id in candidates)
            {
                TiffIfd ifd = ifds[id];
                if (ifd == null)
                    continue;
                int offset = TiffReader.EntryInt(buf, ifd.Find(0x201), ifd.BigEndian);
                int length = TiffReader.EntryInt(buf, ifd.Find(0x202), ifd.BigEndian);
                if (offset <= 0 || length <= bestLength)
                    continue;
                // Some firmware counts the offset from the maker note instead of the IFD's base.
                foreach (int start in new[] { ifd.Base, makerNoteBase })
                {
                    long pos = (long)start + offset;
                    if (pos + length <= buf.Length && buf[pos] == 0xFF && buf[pos + 1] == 0xD8)
                    {
                        bestPos = (int)pos;
                        bestLength = length;
                        break;
                    }
                }
            }
            return bestPos < 0 ? null : Slice(buf, bestPos, bestLength);
        }
    }
}
