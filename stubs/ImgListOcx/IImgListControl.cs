// Stand-in for the rest of the IMGLIST ActiveX control's dispatch interface: the properties that
// _DImgList leaves out, and the bitmap calls with handles at full pointer width.
using System.Drawing;
using IMGLISTLib;

namespace ImgListOcx
{
    /// <summary>
    /// What AxImgList calls on the grid. _DImgList carries bitmap handles as 32-bit ints, which cut
    /// a 64-bit GDI+ handle in half, so the bitmap calls also come with long handles here.
    /// </summary>
    public interface IImgListControl : _DImgList
    {
        short CellTotal { get; set; }
        short CellWidth { get; set; }
        short CellHeight { get; set; }
        short CellSpacing { get; set; }
        short CaptionLines { get; set; }
        string CaptionFont { get; set; }
        short CaptionFontSize { get; set; }
        Color BackgroundColor { get; set; }
        Color SelectColor { get; set; }
        Color ForegroundColor { get; set; }
        bool EnableRedraw { get; set; }
        bool EnableCellRequests { get; set; }
        bool AsynchCellRequests { get; set; }
        short ScrollIncrement { get; set; }
        short ScrollControl { get; set; }
        bool MooseMode { get; set; }
        short DisplayStyle { get; set; }

        void InsertCellHandle(short cell, long bitmap, string caption, int userData);
        void SetCellHandle(short cell, long bitmap, string caption, int userData);
        long GetCellBitmapHandle(short cell);
        void SetGlyphHandle(short glyph, long bitmap, string @string, int userData);
    }
}
