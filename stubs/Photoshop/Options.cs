// Plain stand-in for a host program: Adobe Photoshop's scripting option objects and enums, which
// the caller fills in before handing them to the stand-in's Application and Document.
using System.Collections.Generic;

namespace Photoshop
{
    /// <summary>Keyed values for an action: paths and nested descriptors, as PSUtil.vb puts them.</summary>
    public class ActionDescriptor
    {
        private readonly Dictionary<int, object> values = new Dictionary<int, object>();

        public void PutPath(int Key, string Value)
        {
            values[Key] = Value;
        }

        internal string GetPath(int Key)
        {
            return (string)values[Key];
        }

        public void PutObject(int Key, int ClassID, ActionDescriptor Value)
        {
            values[Key] = Value;
        }

        public bool HasKey(int Key)
        {
            return values.ContainsKey(Key);
        }

        public ActionDescriptor GetObjectValue(int Key)
        {
            return (ActionDescriptor)values[Key];
        }
    }

    public class RawFormatOpenOptions
    {
        public int BitsPerChannel { get; set; }
    }

    public class JPEGSaveOptions
    {
        public PsFormatOptionsType FormatOptions { get; set; }
        public bool EmbedColorProfile { get; set; }
        public int Quality { get; set; }
    }

    public class TiffSaveOptions
    {
        public bool EmbedColorProfile { get; set; }
        public bool Layers { get; set; }
        public PsTiffEncodingType ImageCompression { get; set; }
    }

    public enum PsDialogModes
    {
        psDisplayAllDialogs = 1,
        psDisplayNoDialogs = 3
    }

    public enum PsSaveOptions
    {
        psDoNotSaveChanges = 2
    }

    public enum PsUnits
    {
        psPixels = 1,
        psInches = 2,
        psCM = 3
    }

    public enum PsResampleMethod
    {
        psBicubic = 4
    }

    public enum PsFormatOptionsType
    {
        psStandardBaseline = 1
    }

    public enum PsTiffEncodingType
    {
        psNoTIFFCompression = 1,
        psTiffLZW = 2
    }
}
