// Stand-in for Atalasoft DotImage: lossless JPEG rotation and flipping. The DCT blocks are moved
// by jpegtran (Debian package libjpeg-turbo-progs), keeping all markers. When jpegtran is not
// installed, Transform falls back to decoding, turning and re-encoding the image at quality 95,
// which is NOT lossless and drops the file's metadata segments.
using System;
using System.Diagnostics;
using System.IO;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.ImageProcessing
{
    public static class LosslessJpeg
    {
        private static string Args(JpegTransformType t)
        {
            switch (t)
            {
                case JpegTransformType.TurnCW: return "-rotate 90";
                case JpegTransformType.TurnCCW: return "-rotate 270";
                case JpegTransformType.Turn180: return "-rotate 180";
                case JpegTransformType.FlipH: return "-flip horizontal";
                case JpegTransformType.FlipV: return "-flip vertical";
                case JpegTransformType.Transpose: return "-transpose";
                case JpegTransformType.Transverse: return "-transverse";
                default: return "";
            }
        }

        private static int Run(string args, out string error)
        {
            var psi = new ProcessStartInfo("jpegtran", args)
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true, CreateNoWindow = true };
            using (var p = Process.Start(psi))
            {
                p.StandardOutput.ReadToEnd();
                error = p.StandardError.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode;
            }
        }

        private static bool HaveJpegtran()
        {
            try { string e; Run("-version", out e); return true; }
            catch (System.ComponentModel.Win32Exception) { return false; }
        }

        /// <summary>True when the file is a JPEG whose size lets the transform keep every block (no edge trimming).</summary>
        public static bool CanDoLosslessTransform(string fileName, JpegTransformType type)
        {
            if (!File.Exists(fileName)) return false;
            if (type != JpegTransformType.None && HaveJpegtran())
            {
                string err;
                string sink = Path.GetTempFileName();
                try { return Run("-perfect " + Args(type) + " -outfile \"" + sink + "\" \"" + fileName + "\"", out err) == 0; }
                finally { try { File.Delete(sink); } catch { } }
            }
            int w = 0, h = 0, mcuW = 8, mcuH = 8;
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                foreach (var s in JpegSegments.Read(fs))
                    if ((s.Marker == 0xC0 || s.Marker == 0xC1 || s.Marker == 0xC2) && s.Data.Length >= 9)
                    {
                        h = (s.Data[1] << 8) | s.Data[2]; w = (s.Data[3] << 8) | s.Data[4];
                        int comps = s.Data[5], hmax = 1, vmax = 1;
                        for (int c = 0; c < comps && 8 + 3 * c < s.Data.Length; c++)
                        {
                            int f = s.Data[7 + 3 * c];
                            hmax = Math.Max(hmax, f >> 4); vmax = Math.Max(vmax, f & 15);
                        }
                        mcuW = 8 * hmax; mcuH = 8 * vmax;
                    }
            if (w <= 0 || h <= 0) return false;
            switch (type)
            {
                case JpegTransformType.None: return true;
                case JpegTransformType.FlipH: return w % mcuW == 0;
                case JpegTransformType.FlipV: return h % mcuH == 0;
                case JpegTransformType.TurnCW: return h % mcuH == 0;
                case JpegTransformType.TurnCCW: return w % mcuW == 0;
                case JpegTransformType.Turn180:
                case JpegTransformType.Transverse: return w % mcuW == 0 && h % mcuH == 0;
                default: return true;
            }
        }

        public static void Transform(string sourceFile, string destFile, JpegTransformType type)
        {
            if (type == JpegTransformType.None) { File.Copy(sourceFile, destFile, true); return; }
            if (HaveJpegtran())
            {
                string err;
                int rc = Run("-copy all -perfect " + Args(type) + " -outfile \"" + destFile + "\" \"" + sourceFile + "\"", out err);
                if (rc != 0) throw new ImageException("jpegtran could not transform " + sourceFile + ": " + err.Trim());
                return;
            }
            // Not lossless: decode, turn and encode again.
            using (var img = new AtalaImage(sourceFile))
            {
                AtalaImage result = img;
                switch (type)
                {
                    case JpegTransformType.TurnCW: result = new Transforms.RotateCommand(90).Apply(img).Image; break;
                    case JpegTransformType.TurnCCW: result = new Transforms.RotateCommand(270).Apply(img).Image; break;
                    case JpegTransformType.Turn180: result = new Transforms.RotateCommand(180).Apply(img).Image; break;
                    case JpegTransformType.FlipH: img.Flip(FlipDirection.Horizontal); break;
                    case JpegTransformType.FlipV: img.Flip(FlipDirection.Vertical); break;
                    case JpegTransformType.Transpose: result = new Transforms.RotateCommand(90).Apply(img).Image; result.Flip(FlipDirection.Horizontal); break;
                    case JpegTransformType.Transverse: result = new Transforms.RotateCommand(270).Apply(img).Image; result.Flip(FlipDirection.Horizontal); break;
                }
                using (var fs = new FileStream(destFile, FileMode.Create, FileAccess.Write))
                    new JpegEncoder(95).Save(fs, result, null);
                if (!ReferenceEquals(result, img)) result.Dispose();
            }
        }
    }
}
