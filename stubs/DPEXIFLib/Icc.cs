// Stand-in for DPEXIFLib: the embedded ICC profile (JPEG APP2 ICC_PROFILE chunks, TIFF tag 34675), read
// on Open, replaced in memory and written by SaveAs. Profiles travel as strings of byte-sized characters.
using System;

namespace DPEXIFLib
{
    public partial class DPEXIFCtrl
    {
        private byte[] icc;        // null when the file has no profile
        private bool iccChanged;

        private void ClearIcc()
        {
            icc = null;
            iccChanged = false;
        }

        private void ReadIccFromFile()
        {
            if (isJpeg)
            {
                icc = JpegIccProfile();
            }
            else if (ifds[IfdImage] != null)
            {
                TiffEntry e = ifds[IfdImage].Find(34675);
                if (e != null && e.ValuePos >= 0 && e.Size > 0)
                    icc = Slice(buf, e.ValuePos, e.Size);
            }
        }

        public int ICCProfileExists()
        {
            return icc != null ? 1 : 0;
        }

        // Makes an empty profile slot when the file has none (1), 0 when it already has one.
        public int ICCProfileCreate()
        {
            if (buf == null || icc != null)
                return 0;
            icc = new byte[0];
            return 1;
        }

        public string ICCProfileGetDataVBString()
        {
            return icc == null ? "" : Latin1.GetString(icc);
        }

        // Takes the first length characters of data as the profile; returns how many were stored.
        public int ICCProfileSetDataVBString(string data, int length)
        {
            if (buf == null || data == null)
                return 0;
            int n = Math.Max(0, Math.Min(length, data.Length));
            byte[] profile = new byte[n];
            for (int i = 0; i < n; i++)
                profile[i] = (byte)data[i];
            icc = profile;
            iccChanged = true;
            return n;
        }
    }
}
