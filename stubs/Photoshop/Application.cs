// Plain stand-in for a host program: Adobe Photoshop's scripting objects (Photoshop.Application),
// with the members PSUtil.vb calls. No Photoshop stands behind it and nothing is shown (an action
// run "with all dialogs" runs as one without). A document is the image that the imaging stand-in
// (stubs/Atalasoft) decodes from the file, for a RAW file its largest embedded JPEG preview (no
// Camera Raw development); ResizeImage and RotateCanvas change its pixels through that stand-in's
// commands, and SaveAs writes JPEG (quality 1-12) or TIFF (plain, or LZW through LibTiff.NET).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using Atalasoft.Imaging;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ImageProcessing;
using Atalasoft.Imaging.ImageProcessing.Transforms;
using BitMiracle.LibTiff.Classic;

namespace Photoshop
{
    [ProgId("Photoshop.Application")]
    public class Application
    {
        private readonly Dictionary<string, int> stringIds = new Dictionary<string, int>();
        private readonly Preferences preferences = new Preferences();
        private readonly List<Document> documents = new List<Document>();

        /// <summary>
        /// Photoshop CS2's version. PSUtil reads only its first character and scripts the RAW open
        /// from 8 (CS) on, so CS3's "10.0" would read as 1 there.
        /// </summary>
        public string Version
        {
            get { return "9.0"; }
        }

        public bool Visible { get; set; }

        public Preferences Preferences
        {
            get { return preferences; }
        }

        /// <summary>The document opened last and not yet closed.</summary>
        public Document ActiveDocument
        {
            get
            {
                if (documents.Count == 0) throw new COMException("There is no open document.");
                return documents[documents.Count - 1];
            }
        }

        public Document Open(string Document)
        {
            var doc = new Document(this, Document);
            documents.Add(doc);
            return doc;
        }

        /// <summary>
        /// Only the open action ("Opn "): opens the file under "null". The result holds that path
        /// and, under "As  ", the open settings given, or an empty set (there are no Camera Raw
        /// adjustments here).
        /// </summary>
        public ActionDescriptor ExecuteAction(int EventID, ActionDescriptor Descriptor, PsDialogModes DisplayDialogs)
        {
            int idNull = CharIDToTypeID("null"), idAs = CharIDToTypeID("As  ");
            if (EventID != CharIDToTypeID("Opn ")) throw new COMException("The stand-in carries out only the open action.");
            if (!Descriptor.HasKey(idNull)) throw new COMException("No file to open (the stand-in shows no open dialog).");
            string path = Descriptor.GetPath(idNull);
            Open(path);
            var result = new ActionDescriptor();
            result.PutPath(idNull, path);
            result.PutObject(idAs, StringIDToTypeID("Adobe Camera Raw"), Descriptor.HasKey(idAs) ? Descriptor.GetObjectValue(idAs) : new ActionDescriptor());
            return result;
        }

        internal void Closed(Document doc)
        {
            documents.Remove(doc);
        }

        /// <summary>A four-character ID packed into 32 bits, first character highest.</summary>
        public int CharIDToTypeID(string CharID)
        {
            string id = (CharID ?? "").PadRight(4).Substring(0, 4);
            return (id[0] << 24) | (id[1] << 16) | (id[2] << 8) | id[3];
        }

        /// <summary>A stable ID for a string key, given out in order of first use.</summary>
        public int StringIDToTypeID(string StringID)
        {
            int id;
            if (!stringIds.TryGetValue(StringID, out id))
            {
                id = 0x10000 + stringIds.Count;
                stringIds.Add(StringID, id);
            }
            return id;
        }
    }

    public class Preferences
    {
        public PsUnits RulerUnits { get; set; }
    }

    /// <summary>An open document: the decoded image and its resolution (pixels per inch).</summary>
    public class Document
    {
        private readonly Application app;
        private AtalaImage image;

        internal Document(Application app, string path)
        {
            this.app = app;
            using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                var raw = new RawDecoder();
                image = new AtalaImage(fs, 0, raw.IsValidFormat(fs) ? raw : null, null);
            }
            if (image.Resolution.Width <= 0) image.Resolution = new SizeF(72, 72);   // a file that names none
        }

        /// <summary>Pixels per ruler unit: inches and centimetres go by the resolution.</summary>
        private double PixelsPerUnit
        {
            get
            {
                switch (app.Preferences.RulerUnits)
                {
                    case PsUnits.psInches: return image.Resolution.Width;
                    case PsUnits.psCM: return image.Resolution.Width / 2.54;
                    default: return 1;
                }
            }
        }

        public double Width
        {
            get { return image.Width / PixelsPerUnit; }
        }

        public double Height
        {
            get { return image.Height / PixelsPerUnit; }
        }

        /// <summary>Width and Height in the ruler units, at the new resolution when one is given.</summary>
        public void ResizeImage(object Width, object Height, object Resolution, PsResampleMethod ResampleMethod)
        {
            double dpi = Resolution == null ? 0 : Convert.ToDouble(Resolution);
            if (dpi <= 0) dpi = image.Resolution.Width;
            image.Resolution = new SizeF((float)dpi, (float)dpi);
            var size = new Size((int)Math.Round(Convert.ToDouble(Width) * PixelsPerUnit), (int)Math.Round(Convert.ToDouble(Height) * PixelsPerUnit));
            Replace(new ResampleCommand(size, Atalasoft.Imaging.ImageProcessing.ResampleMethod.BiCubic).Apply(image).Image);
        }

        /// <summary>Clockwise for a positive angle.</summary>
        public void RotateCanvas(double Angle)
        {
            Replace(new RotateCommand(Angle).Apply(image).Image);
        }

        private void Replace(AtalaImage result)
        {
            if (ReferenceEquals(result, image)) return;
            result.Resolution = image.Resolution;
            image.Dispose();
            image = result;
        }

        public void SaveAs(string SaveIn, object Options)
        {
            var jpeg = Options as JPEGSaveOptions;
            var tiff = Options as TiffSaveOptions;
            if (jpeg == null && tiff == null) throw new COMException("The stand-in saves JPEG and TIFF only.");
            using (var fs = new FileStream(SaveIn, FileMode.Create))
            {
                if (jpeg != null)
                    new JpegEncoder((int)Math.Round(Math.Max(0, Math.Min(12, jpeg.Quality)) * 100 / 12.0)).Save(fs, image, null);
                else if (tiff.ImageCompression == PsTiffEncodingType.psTiffLZW)
                    SaveLzw(fs);
                else
                    new TiffEncoder().Save(fs, image, null);
            }
        }

        /// <summary>LZW TIFF (GDI+ under Mono writes TIFF uncompressed only), through LibTiff.NET: 8-bit RGB rows.</summary>
        private void SaveLzw(Stream stream)
        {
            using (var bmp = image.ToBitmap())
            using (var tif = BitMiracle.LibTiff.Classic.Tiff.ClientOpen("image", "w", stream, new BitMiracle.LibTiff.Classic.TiffStream()))
            {
                int w = bmp.Width, h = bmp.Height;
                tif.SetField(TiffTag.IMAGEWIDTH, w);
                tif.SetField(TiffTag.IMAGELENGTH, h);
                tif.SetField(TiffTag.SAMPLESPERPIXEL, 3);
                tif.SetField(TiffTag.BITSPERSAMPLE, 8);
                tif.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB);
                tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
                tif.SetField(TiffTag.COMPRESSION, Compression.LZW);
                tif.SetField(TiffTag.ROWSPERSTRIP, h);
                tif.SetField(TiffTag.XRESOLUTION, image.Resolution.Width);
                tif.SetField(TiffTag.YRESOLUTION, image.Resolution.Height);
                tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH);
                var data = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                var row = new byte[w * 3];
                for (int y = 0; y < h; y++)
                {
                    Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
                    for (int x = 0; x < row.Length; x += 3) { byte b = row[x]; row[x] = row[x + 2]; row[x + 2] = b; }
                    tif.WriteScanline(row, y);
                }
                bmp.UnlockBits(data);
            }
        }

        public void Close(PsSaveOptions Saving)
        {
            image.Dispose();
            app.Closed(this);
        }
    }
}
