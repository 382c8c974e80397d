// Stand-in for the Canon RAW SDK's CDTYPES structures (RCSDK.dll is absent): only the fields the
// program sets or reads; the others are declared so that CDSDK.vb's Declares bind.
using System.Runtime.InteropServices;

namespace CDTYPES
{
    [StructLayout(LayoutKind.Sequential)]
    public struct cdVersionInfo
    {
        public int Size;
        public int MajorVersion;
        public int MinorVersion;
    }

    /// <summary>Where an image comes from or goes to: Type 0 is a file named in u.lpszFileName.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct cdStgMedium
    {
        public int Type;
        public cdStgMediumData u;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct cdStgMediumData
    {
        public string lpszFileName;
    }

    /// <summary>The develop size: the reduction is ReductNumerator / 4096.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct cdDevT_Dimension
    {
        public int ReductNumerator;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct cdBaseImagePropertyStruct
    {
        public int BaseImgPropID;
        public int DataSizeas;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct cdImagePropertyStruct
    {
        public int PicPropID;
        public int DataSize;
    }

    public struct cdSourceInfo { }
    public struct cdDevicePropertyStruct { }
    public struct cdImageSizeSpec { }
    public struct cdPersonalFunction { }
    public struct cdPersonalFunctionValue { }
    public struct cdVolumeInfo { }
    public struct cdItemInfo { }
    public struct cdImageDataInfo { }
    public struct cdImageFormatStruct { }
    public struct cdAddPictureProps { }
    public struct cdAddPictureInfo { }
    public struct cdIIMInfoStruct { }
    public struct cdRect { }
}
