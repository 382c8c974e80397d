// Stand-in for DPEXIFLib, the metadata engine control (EXIF and maker-note reading, IPTC and ICC
// reading and writing, NEF development), written in managed code from the program's calls.
// NEF development works from the largest JPEG preview embedded in the NEF: no served package decodes
// Nikon raw sensor data here, so the camera-rendered preview is what GetNEFBitmap returns.
using System;
using System.IO;

namespace DPEXIFLib
{
    public enum ByteOrderTypes
    {
        boLittleEndian = 0,
        boBigEndian = 1
    }

    // TIFF field types, as GetTagType returns them.
    public enum TagTypes
    {
        ttBYTE = 1,
        ttASCII = 2,
        ttSHORT = 3,
        ttLONG = 4,
        ttRATIONAL = 5,
        ttSBYTE = 6,
        ttUNDEFINED = 7,
        ttSSHORT = 8,
        ttSLONG = 9,
        ttSRATIONAL = 10,
        ttFLOAT = 11,
        ttDOUBLE = 12
    }

    public interface IDPEXIFCtrl
    {
        int Open(string fileName);
        void Close();
        int SaveAs(string fileName);
        int IsEXIFFile();

        int FirstTag(short ifd = 0);
        int NextTag(short ifd = 0);
        int GetTagCode();
        int GetTagType();
        int GetTagSize();
        int GetTagLength();
        ByteOrderTypes GetTagByteOrder();
        int GetTagDataLong(short index, short swap);
        short GetTagDataShort(short index, short swap);
        string GetTagDataVBString();
        int GetTagData(byte[] buffer, int size);
        int ModifyTagShort(short value);
        int MakerNoteOffset { get; }
        ByteOrderTypes GetMakerNoteByteOrder();
        string GetModelVBString();

        int IPTCCreate();
        int IPTCFirstTag();
        int IPTCNextTag();
        int IPTCGetTagCode();
        int IPTCGetTagLength();
        string IPTCGetTagDataVBString();
        int IPTCInsertTag(short code, string text);
        int IPTCUpdateTag(short code, string text);
        int IPTCDeleteTag();

        int ICCProfileExists();
        int ICCProfileCreate();
        string ICCProfileGetDataVBString();
        int ICCProfileSetDataVBString(string data, int length);
        int SetColorTransform(int mode, string inputProfile, string proofProfile, string outputProfile);
        int SetDisplayProfilePaths(string displayProfile, string workingProfile);

        void EnableMatrix(int enable);
        int SetMatrixValue(short row, short column, int numerator, int denominator);
        int SetNEFColorMapVBString(string map, int length);
        long GetNEFBitmap(int maxValue, int red, int green, int blue, int mode);
    }

    // The control: one open file at a time, held in memory from Open to Close. Changes (a modified
    // short tag, IPTC records, an ICC profile) reach a file only through SaveAs.
    public partial class DPEXIFCtrl : IDPEXIFCtrl
    {
        private string fileName;
        private byte[] buf;
        private bool isJpeg;
        private bool isTiff;

        // Returns 1 when the file is a JPEG or a TIFF-based file (TIFF, NEF, DNG, CR2...) that was
        // read, 0 otherwise.
        public int Open(string fileName)
        {
            Close();
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName))
                return 0;
            byte[] data;
            try
            {
                data = File.ReadAllBytes(fileName);
            }
            catch (IOException)
            {
                return 0;
            }
            catch (UnauthorizedAccessException)
            {
                return 0;
            }
            if (data.Length >= 4 && data[0] == 0xFF && data[1] == 0xD8)
                isJpeg = true;
            else if (data.Length >= 8 && TiffReader.IsTiffHeader(data, 0))
                isTiff = true;
            else
                return 0;

            this.fileName = fileName;
            buf = data;
            if (isJpeg)
                ReadJpegSegments();
            else
                ReadExif(0);
            ReadIptcFromFile();
            ReadIccFromFile();
            return 1;
        }

        public void Close()
        {
            fileName = null;
            buf = null;
            isJpeg = false;
            isTiff = false;
            segments.Clear();
            ClearExif();
            ClearIptc();
            ClearIcc();
        }

        // Writes the open file with its changes to fileName (which may be the opened file itself).
        // Returns 1 on success, 0 on failure.
        public int SaveAs(string fileName)
        {
            if (buf == null || string.IsNullOrEmpty(fileName))
                return 0;
            try
            {
                byte[] output;
                if (!iptcChanged && !iccChanged)
                    output = buf;
                else if (isJpeg)
                    output = BuildJpeg();
                else
                    output = BuildTiff();
                if (output == null)
                    return 0;
                File.WriteAllBytes(fileName, output);
                return 1;
            }
            catch (IOException)
            {
                return 0;
            }
            catch (UnauthorizedAccessException)
            {
                return 0;
            }
        }

        public int IsEXIFFile()
        {
            return ifds[IfdImage] != null ? 1 : 0;
        }
    }

    public class DPEXIFCtrlClass : DPEXIFCtrl
    {
    }
}
