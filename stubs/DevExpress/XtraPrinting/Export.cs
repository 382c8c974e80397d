// Stand-in for DevExpress XtraPrinting: export of a PrintingSystem's pages to PDF (text in the standard
// Helvetica fonts, images as JPEG, lines and borders as paths) and to HTML (absolutely placed blocks).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Text;

namespace DevExpress.XtraPrinting
{
    internal static class PdfExport
    {
        const float K = 72f / 300f;    // document units to points

        public static void Write(PrintingSystem ps, string path, DateTime created)
        {
            Size pageSize = ps.PageSettings.PageSize;   // 1/100 inch
            float pw = pageSize.Width * 0.72f, ph = pageSize.Height * 0.72f;
            var objects = new List<byte[]>();          // object n is objects[n-1]
            var pageIds = new List<int>();
            int fontRegular = Add(objects, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            int fontBold = Add(objects, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>");
            int pagesId = objects.Count + 1;
            objects.Add(null);                         // the page tree, written at the end
            var measure = Graphics.FromImage(new Bitmap(1, 1));
            measure.PageUnit = GraphicsUnit.Pixel;
            for (int p = 0; p < ps.Pages.Count; p++)
            {
                var ctx = new PageRenderContext { PageIndex = p, PageCount = ps.Pages.Count, Created = created };
                var content = new StringBuilder();
                var images = new List<KeyValuePair<string, int>>();
                foreach (var kv in ps.Pages[p].Placed)
                {
                    Brick b = kv.Key;
                    RectangleF r = kv.Value;
                    if (b is VisualBrick vb && vb.BackColor.A > 0)
                        content.Append(Color(vb.BackColor, "rg")).Append(Rect(r, ph)).Append(" re f\n");
                    if (b is ImageBrick ib && ib.Image != null)
                    {
                        int id = AddImage(objects, ib.Image);
                        string name = "Im" + id;
                        images.Add(new KeyValuePair<string, int>(name, id));
                        content.Append("q ").Append(N(r.Width * K)).Append(" 0 0 ").Append(N(r.Height * K)).Append(' ')
                               .Append(N(r.X * K)).Append(' ').Append(N(ph - r.Bottom * K)).Append(" cm /").Append(name).Append(" Do Q\n");
                    }
                    else if (b is TextBrick tb) Text(content, measure, tb, tb.GetText(ctx), r, ph);
                    else if (b is LineBrick lb)
                    {
                        content.Append(Color(lb.ForeColor, "RG")).Append(N(Math.Max(0.5f, lb.LineWidth * 0.75f))).Append(" w ");
                        if (lb.Vertical) content.Append(N((r.X + r.Width / 2) * K)).Append(' ').Append(N(ph - r.Top * K)).Append(" m ").Append(N((r.X + r.Width / 2) * K)).Append(' ').Append(N(ph - r.Bottom * K)).Append(" l S\n");
                        else content.Append(N(r.Left * K)).Append(' ').Append(N(ph - (r.Top + r.Height / 2) * K)).Append(" m ").Append(N(r.Right * K)).Append(' ').Append(N(ph - (r.Top + r.Height / 2) * K)).Append(" l S\n");
                    }
                    if (b is VisualBrick v && v.Sides != BorderSide.None && v.BorderColor.A > 0)
                    {
                        content.Append(Color(v.BorderColor, "RG")).Append(N(Math.Max(0.5f, v.BorderWidth * 0.75f))).Append(" w ");
                        float l = r.Left * K, t = ph - r.Top * K, rr = r.Right * K, bb = ph - r.Bottom * K;
                        if ((v.Sides & BorderSide.Left) != 0) content.Append(Line(l, t, l, bb));
                        if ((v.Sides & BorderSide.Top) != 0) content.Append(Line(l, t, rr, t));
                        if ((v.Sides & BorderSide.Right) != 0) content.Append(Line(rr, t, rr, bb));
                        if ((v.Sides & BorderSide.Bottom) != 0) content.Append(Line(l, bb, rr, bb));
                    }
                }
                byte[] stream = Encoding.GetEncoding(1252).GetBytes(content.ToString());
                int contentId = AddStream(objects, "", stream);
                var xobj = new StringBuilder();
                foreach (var im in images) xobj.Append('/').Append(im.Key).Append(' ').Append(im.Value).Append(" 0 R ");
                int pageId = Add(objects, "<< /Type /Page /Parent " + pagesId + " 0 R /MediaBox [0 0 " + N(pw) + " " + N(ph) + "] /Contents " + contentId +
                    " 0 R /Resources << /Font << /F1 " + fontRegular + " 0 R /F2 " + fontBold + " 0 R >> /XObject << " + xobj + ">> >> >>");
                pageIds.Add(pageId);
            }
            var kids = new StringBuilder();
            foreach (int id in pageIds) kids.Append(id).Append(" 0 R ");
            objects[pagesId - 1] = Encoding.ASCII.GetBytes("<< /Type /Pages /Kids [" + kids + "] /Count " + pageIds.Count + " >>");
            int catalogId = Add(objects, "<< /Type /Catalog /Pages " + pagesId + " 0 R >>");

            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                var offsets = new List<long>();
                WriteAscii(fs, "%PDF-1.4\n%\u00e2\u00e3\u00cf\u00d3\n");
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(fs.Position);
                    WriteAscii(fs, (i + 1) + " 0 obj\n");
                    fs.Write(objects[i], 0, objects[i].Length);
                    WriteAscii(fs, "\nendobj\n");
                }
                long xref = fs.Position;
                var sb = new StringBuilder();
                sb.Append("xref\n0 ").Append(objects.Count + 1).Append("\n0000000000 65535 f \n");
                foreach (long o in offsets) sb.Append(o.ToString("0000000000")).Append(" 00000 n \n");
                sb.Append("trailer\n<< /Size ").Append(objects.Count + 1).Append(" /Root ").Append(catalogId).Append(" 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
                WriteAscii(fs, sb.ToString());
            }
        }

        static void WriteAscii(Stream s, string text)
        {
            byte[] b = Encoding.GetEncoding(28591).GetBytes(text);
            s.Write(b, 0, b.Length);
        }

        static int Add(List<byte[]> objects, string text)
        {
            objects.Add(Encoding.ASCII.GetBytes(text));
            return objects.Count;
        }

        static int AddStream(List<byte[]> objects, string dict, byte[] data)
        {
            var ms = new MemoryStream();
            byte[] head = Encoding.ASCII.GetBytes("<< " + dict + " /Length " + data.Length + " >>\nstream\n");
            ms.Write(head, 0, head.Length);
            ms.Write(data, 0, data.Length);
            byte[] tail = Encoding.ASCII.GetBytes("\nendstream");
            ms.Write(tail, 0, tail.Length);
            objects.Add(ms.ToArray());
            return objects.Count;
        }

        static int AddImage(List<byte[]> objects, Image image)
        {
            using (var bmp = new Bitmap(image.Width, image.Height, PixelFormat.Format24bppRgb))
            {
                using (Graphics g = Graphics.FromImage(bmp)) { g.Clear(System.Drawing.Color.White); g.DrawImage(image, 0, 0, image.Width, image.Height); }
                var ms = new MemoryStream();
                bmp.Save(ms, ImageFormat.Jpeg);
                return AddStream(objects, "/Type /XObject /Subtype /Image /Width " + bmp.Width + " /Height " + bmp.Height +
                    " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode", ms.ToArray());
            }
        }

        /// <summary>Writes a text brick as lines broken to its width, aligned as its string format says.</summary>
        static void Text(StringBuilder content, Graphics measure, TextBrick tb, string text, RectangleF r, float ph)
        {
            if (string.IsNullOrEmpty(text)) return;
            Font font = tb.Font ?? SystemFonts.DefaultFont;
            float size = font.SizeInPoints;
            bool bold = font.Bold;
            var lines = new List<string>();
            foreach (string para in text.Replace("\r\n", "\n").Split('\n'))
            {
                string line = "";
                foreach (string word in para.Split(' '))
                {
                    string probe = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && DocWidth(measure, probe, font) > r.Width) { lines.Add(line); line = word; }
                    else line = probe;
                }
                lines.Add(line);
            }
            float lineH = size * 1.15f;
            float blockH = lines.Count * lineH;
            float boxTop = ph - r.Top * K, boxH = r.Height * K;
            StringFormat sf = tb.StringFormat.Value;
            float top = sf.LineAlignment == StringAlignment.Center ? boxTop - (boxH - blockH) / 2 : sf.LineAlignment == StringAlignment.Far ? boxTop - boxH + blockH : boxTop;
            content.Append("q ").Append(N(r.Left * K)).Append(' ').Append(N(ph - r.Bottom * K)).Append(' ').Append(N(r.Width * K)).Append(' ').Append(N(boxH)).Append(" re W n ");
            content.Append(Color(tb.ForeColor, "rg"));
            for (int i = 0; i < lines.Count; i++)
            {
                float w = DocWidth(measure, lines[i], font) * K;
                float x = r.Left * K + 1;
                if (sf.Alignment == StringAlignment.Center) x = r.Left * K + (r.Width * K - w) / 2;
                else if (sf.Alignment == StringAlignment.Far) x = r.Right * K - w - 1;
                float baseline = top - (i + 1) * lineH + size * 0.25f;
                content.Append("BT /").Append(bold ? "F2 " : "F1 ").Append(N(size)).Append(" Tf ").Append(N(x)).Append(' ').Append(N(baseline))
                       .Append(" Td (").Append(Escape(lines[i])).Append(") Tj ET ");
            }
            content.Append("Q\n");
        }

        static float DocWidth(Graphics m, string s, Font f) => m.MeasureString(s, f).Width * 300f / m.DpiX;

        static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s)
            {
                if (c == '(' || c == ')' || c == '\\') sb.Append('\\').Append(c);
                else if (c < 32) sb.Append(' ');
                else if (c > 255 && Encoding.GetEncoding(1252).GetBytes(new[] { c })[0] == (byte)'?') sb.Append('?');
                else sb.Append(c);
            }
            return sb.ToString();
        }

        static string Rect(RectangleF r, float ph) => N(r.Left * K) + " " + N(ph - r.Bottom * K) + " " + N(r.Width * K) + " " + N(r.Height * K);
        static string Line(float x1, float y1, float x2, float y2) => N(x1) + " " + N(y1) + " m " + N(x2) + " " + N(y2) + " l S\n";
        static string Color(Color c, string op) => N(c.R / 255f) + " " + N(c.G / 255f) + " " + N(c.B / 255f) + " " + op + " ";
        static string N(float v) => v.ToString("0.###", CultureInfo.InvariantCulture);
    }

    internal static class HtmlExport
    {
        public static void Write(PrintingSystem ps, string path, DateTime created)
        {
            Size pageSize = ps.PageSettings.PageSize;
            var sb = new StringBuilder();
            sb.Append("<!DOCTYPE html>\n<html><head><meta charset=\"utf-8\"><title>").Append(Enc(ps.DocumentName)).Append("</title>\n<style>")
              .Append(".page{position:relative;margin:10px auto;border:1px solid #999;background:#fff;overflow:hidden}")
              .Append(".b{position:absolute;overflow:hidden;box-sizing:border-box}</style></head>\n<body style=\"background:#ddd\">\n");
            for (int p = 0; p < ps.Pages.Count; p++)
            {
                var ctx = new PageRenderContext { PageIndex = p, PageCount = ps.Pages.Count, Created = created };
                sb.Append("<div class=\"page\" style=\"width:").Append(pageSize.Width * 96 / 100).Append("px;height:").Append(pageSize.Height * 96 / 100).Append("px\">\n");
                foreach (var kv in ps.Pages[p].Placed)
                {
                    RectangleF r = kv.Value;
                    sb.Append("<div class=\"b\" style=\"left:").Append(Px(r.X)).Append("px;top:").Append(Px(r.Y)).Append("px;width:").Append(Px(r.Width))
                      .Append("px;height:").Append(Px(r.Height)).Append("px;");
                    if (kv.Key is VisualBrick vb)
                    {
                        if (vb.BackColor.A > 0) sb.Append("background:").Append(ColorTranslator.ToHtml(vb.BackColor)).Append(';');
                        if (vb.BorderColor.A > 0)
                            foreach (BorderSide side in new[] { BorderSide.Left, BorderSide.Top, BorderSide.Right, BorderSide.Bottom })
                                if ((vb.Sides & side) != 0) sb.Append("border-").Append(side.ToString().ToLowerInvariant()).Append(":1px solid ").Append(ColorTranslator.ToHtml(vb.BorderColor)).Append(';');
                    }
                    if (kv.Key is TextBrick tb)
                    {
                        Font f = tb.Font ?? SystemFonts.DefaultFont;
                        sb.Append("font-family:'").Append(Enc(f.FontFamily.Name)).Append("';font-size:").Append(f.SizeInPoints.ToString("0.#", CultureInfo.InvariantCulture)).Append("pt;");
                        if (f.Bold) sb.Append("font-weight:bold;");
                        sb.Append("color:").Append(ColorTranslator.ToHtml(tb.ForeColor)).Append(';');
                        StringAlignment a = tb.StringFormat.Value.Alignment;
                        sb.Append("text-align:").Append(a == StringAlignment.Center ? "center" : a == StringAlignment.Far ? "right" : "left").Append("\">");
                        sb.Append(Enc(tb.GetText(ctx)).Replace("\n", "<br>"));
                    }
                    else if (kv.Key is ImageBrick ib && ib.Image != null)
                    {
                        var ms = new MemoryStream();
                        using (var bmp = new Bitmap(ib.Image)) bmp.Save(ms, ImageFormat.Png);
                        sb.Append("\"><img style=\"width:100%;height:100%\" src=\"data:image/png;base64,").Append(Convert.ToBase64String(ms.ToArray())).Append("\">");
                    }
                    else if (kv.Key is LineBrick lb)
                        sb.Append("\"><hr style=\"margin:0;border:0;border-top:1px solid ").Append(ColorTranslator.ToHtml(lb.ForeColor)).Append("\">");
                    else sb.Append("\">");
                    sb.Append("</div>\n");
                }
                sb.Append("</div>\n");
            }
            sb.Append("</body></html>\n");
            File.WriteAllText(path, sb.ToString(), new UTF8Encoding(false));
        }

        static string Px(float doc) => (doc * 96f / 300f).ToString("0.#", CultureInfo.InvariantCulture);
        static string Enc(string s) => System.Net.WebUtility.HtmlEncode(s ?? "");
    }
}
