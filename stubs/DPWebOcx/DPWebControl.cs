// Stand-in for the DPWEB ActiveX control (web-gallery maker): a managed control that implements
// DPWEBLib._DDPWeb and writes thumbnail table pages and one page per image from two templates.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices.ComTypes;
using System.Text;
using System.Windows.Forms;
using AxHosting;
using DPWEBLib;

namespace DPWebOcx
{
    /// <summary>
    /// Templates are HTML files in which %NAME% is replaced by the value of key NAME; names that
    /// are not keys are left as they are.
    ///
    /// Keys of every page: those given with AddKey (for example LIGHTTABLEATTR, PAGETABLEATTR,
    /// COPYRIGHT, USER, CREATEDATE, PHOTOGRAPHER) and GALLERYNAME (string 0).
    ///
    /// Table template, one page per SetDimensions columns x rows of thumbnails: TABLE (the
    /// thumbnail table, its tag taking LIGHTTABLEATTR), PREVIOUS and NEXT (links to the
    /// neighbouring table pages labelled with strings 2 and 1, empty at either end), PAGE and
    /// PAGES. The first table page is named by string 5 (default index.htm), the others add 2, 3...
    /// to that name.
    ///
    /// Page template, one page per item, named after the item's FILENAME with .htm: the item's
    /// own keys (those of AddItemKeys "NAME:value||NAME:value", or CAPTION, TCAPTION, FILENAME,
    /// TFILENAME, IMAGEWIDTH, IMAGEHEIGHT from AddItem and AddItemSized), IMAGE (the picture, in a
    /// table taking PAGETABLEATTR), PREVIOUS and NEXT (neighbouring images labelled with strings 4
    /// and 3), GALLERY (a link back to the table page that holds the item, labelled with string
    /// 0), NUMBER and COUNT.
    /// </summary>
    public class DPWebControl : Control, _DDPWeb, IConnectionPointContainer
    {
        private const string ItemSeparator = "||";

        private readonly ConnectionPoints connectionPoints = new ConnectionPoints(typeof(_DDPWebEvents));
        private readonly List<Dictionary<string, string>> items = new List<Dictionary<string, string>>();
        private readonly Dictionary<string, string> keys = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly string[] strings = new string[6];
        private int columns;
        private int rows;
        private int imageWidth;
        private int imageHeight;

        public DPWebControl()
        {
            Reset();
        }

        public void Reset()
        {
            items.Clear();
            keys.Clear();
            strings[0] = "Gallery";
            strings[1] = "Next";
            strings[2] = "Previous";
            strings[3] = "Next";
            strings[4] = "Previous";
            strings[5] = "index.htm";
            columns = 4;
            rows = 4;
            imageWidth = 200;
            imageHeight = 200;
        }

        public void SetDimensions(short maxCols, short maxRows)
        {
            columns = Math.Max(1, (int)maxCols);
            rows = Math.Max(1, (int)maxRows);
        }

        /// <summary>
        /// The thumbnail size used for items that do not give their own.
        /// </summary>
        public void SetImageDimensions(short width, short height)
        {
            imageWidth = width;
            imageHeight = height;
        }

        public void AddItem(string thumbFilename, string thumbCaption, string previewFilename, string previewCaption)
        {
            AddItemSized(thumbFilename, thumbCaption, previewFilename, previewCaption, imageWidth, imageHeight);
        }

        public void AddItemSized(string thumbFilename, string thumbCaption, string previewFilename, string previewCaption, int imageWidth, int imageHeight)
        {
            Dictionary<string, string> item = NewItem();
            item["TFILENAME"] = thumbFilename ?? "";
            item["TCAPTION"] = thumbCaption ?? "";
            item["FILENAME"] = previewFilename ?? "";
            item["CAPTION"] = previewCaption ?? "";
            item["IMAGEWIDTH"] = imageWidth.ToString();
            item["IMAGEHEIGHT"] = imageHeight.ToString();
            items.Add(item);
        }

        /// <summary>
        /// One item from "NAME:value" pairs joined by "||"; a value runs to the end of its pair and
        /// may hold colons.
        /// </summary>
        public void AddItemKeys(string keyList)
        {
            Dictionary<string, string> item = NewItem();
            foreach (string pair in (keyList ?? "").Split(new[] { ItemSeparator }, StringSplitOptions.RemoveEmptyEntries))
            {
                int colon = pair.IndexOf(':');
                if (colon > 0)
                {
                    item[pair.Substring(0, colon).Trim()] = pair.Substring(colon + 1);
                }
            }
            items.Add(item);
        }

        public void AddKey(string keyName, string keyValue)
        {
            keys[keyName] = keyValue ?? "";
        }

        /// <summary>
        /// 0 gallery name, 1 and 2 next and previous table page, 3 and 4 next and previous image,
        /// 5 the name of the start page.
        /// </summary>
        public void SetString(short stringID, string newString)
        {
            if (stringID < 0 || stringID >= strings.Length)
            {
                throw new ArgumentOutOfRangeException("stringID");
            }
            strings[stringID] = newString ?? "";
        }

        public bool Generate(string targetDir, string tableTemplatePath, string pageTemplatePath)
        {
            if (!Directory.Exists(targetDir) || !File.Exists(tableTemplatePath) || !File.Exists(pageTemplatePath))
            {
                return false;
            }
            string tableTemplate = File.ReadAllText(tableTemplatePath);
            string pageTemplate = File.ReadAllText(pageTemplatePath);

            int perTable = columns * rows;
            int tableCount = Math.Max(1, (items.Count + perTable - 1) / perTable);
            string[] tableNames = new string[tableCount];
            for (int t = 0; t < tableCount; t++)
            {
                tableNames[t] = TablePageName(t);
            }
            string[] pageNames = PageNames(tableNames);

            for (int t = 0; t < tableCount; t++)
            {
                Dictionary<string, string> values = PageKeys();
                values["TABLE"] = ThumbnailTable(t * perTable, Math.Min(items.Count, (t + 1) * perTable), pageNames);
                values["PREVIOUS"] = t > 0 ? Link(tableNames[t - 1], strings[2]) : "";
                values["NEXT"] = t < tableCount - 1 ? Link(tableNames[t + 1], strings[1]) : "";
                values["PAGE"] = (t + 1).ToString();
                values["PAGES"] = tableCount.ToString();
                Write(Path.Combine(targetDir, tableNames[t]), Expand(tableTemplate, values));
            }

            for (int i = 0; i < items.Count; i++)
            {
                Dictionary<string, string> values = PageKeys();
                foreach (KeyValuePair<string, string> key in items[i])
                {
                    values[key.Key] = Html(key.Value);
                }
                values["IMAGE"] = "<table " + Key("PAGETABLEATTR") + "><tr><td align=\"center\"><img src=\"" + Url(Item(i, "FILENAME")) + "\" alt=\"" + Html(Item(i, "CAPTION")) + "\"></td></tr></table>";
                values["PREVIOUS"] = i > 0 ? Link(pageNames[i - 1], strings[4]) : "";
                values["NEXT"] = i < items.Count - 1 ? Link(pageNames[i + 1], strings[3]) : "";
                values["GALLERY"] = Link(tableNames[i / perTable], strings[0]);
                values["NUMBER"] = (i + 1).ToString();
                values["COUNT"] = items.Count.ToString();
                Write(Path.Combine(targetDir, pageNames[i]), Expand(pageTemplate, values));
            }
            return true;
        }

        public void AboutBox()
        {
            MessageBox.Show("Web gallery generator", "About");
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            connectionPoints.EnumConnectionPoints(out ppEnum);
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            connectionPoints.FindConnectionPoint(ref riid, out ppCP);
        }

        private static Dictionary<string, string> NewItem()
        {
            return new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        private string TablePageName(int table)
        {
            string start = strings[5].Length > 0 ? strings[5] : "index.htm";
            if (table == 0)
            {
                return start;
            }
            return Path.GetFileNameWithoutExtension(start) + (table + 1) + Path.GetExtension(start);
        }

        /// <summary>
        /// Image page names: the picture's name with .htm, made unique among themselves and the
        /// table pages.
        /// </summary>
        private string[] PageNames(string[] tableNames)
        {
            HashSet<string> used = new HashSet<string>(tableNames, StringComparer.OrdinalIgnoreCase);
            string[] names = new string[items.Count];
            for (int i = 0; i < items.Count; i++)
            {
                string stem = Path.GetFileNameWithoutExtension(Item(i, "FILENAME"));
                if (stem.Length == 0)
                {
                    stem = "image" + (i + 1);
                }
                string name = stem + ".htm";
                for (int n = 2; used.Contains(name); n++)
                {
                    name = stem + "-" + n + ".htm";
                }
                used.Add(name);
                names[i] = name;
            }
            return names;
        }

        private string ThumbnailTable(int first, int end, string[] pageNames)
        {
            StringBuilder html = new StringBuilder();
            html.Append("<table ").Append(Key("LIGHTTABLEATTR")).Append(">\n");
            for (int i = first; i < end; i += columns)
            {
                html.Append("<tr>\n");
                for (int c = 0; c < columns; c++)
                {
                    int n = i + c;
                    if (n >= end)
                    {
                        html.Append("<td></td>\n");
                        continue;
                    }
                    string caption = Item(n, "TCAPTION");
                    if (caption.Length == 0)
                    {
                        caption = Item(n, "CAPTION");
                    }
                    html.Append("<td align=\"center\" valign=\"bottom\"><a href=\"").Append(Url(pageNames[n])).Append("\">");
                    html.Append("<img src=\"").Append(Url(Item(n, "TFILENAME"))).Append("\"");
                    if (Item(n, "IMAGEWIDTH").Length > 0 && Item(n, "IMAGEHEIGHT").Length > 0)
                    {
                        html.Append(" width=\"").Append(Item(n, "IMAGEWIDTH")).Append("\" height=\"").Append(Item(n, "IMAGEHEIGHT")).Append("\"");
                    }
                    html.Append(" border=\"0\" alt=\"").Append(Html(caption)).Append("\"></a><br>").Append(Html(caption)).Append("</td>\n");
                }
                html.Append("</tr>\n");
            }
            html.Append("</table>");
            return html.ToString();
        }

        private Dictionary<string, string> PageKeys()
        {
            Dictionary<string, string> values = new Dictionary<string, string>(keys, StringComparer.OrdinalIgnoreCase);
            values["GALLERYNAME"] = Html(strings[0]);
            return values;
        }

        private string Key(string name)
        {
            string value;
            return keys.TryGetValue(name, out value) ? value : "";
        }

        private string Item(int index, string name)
        {
            string value;
            return items[index].TryGetValue(name, out value) ? value : "";
        }

        /// <summary>
        /// Replaces each %NAME% whose NAME is a key; other text, and percent signs around words
        /// that are not keys, stay as written.
        /// </summary>
        private static string Expand(string template, Dictionary<string, string> values)
        {
            StringBuilder output = new StringBuilder(template.Length * 2);
            int position = 0;
            while (position < template.Length)
            {
                int open = template.IndexOf('%', position);
                int close = open < 0 ? -1 : template.IndexOf('%', open + 1);
                if (close < 0)
                {
                    output.Append(template, position, template.Length - position);
                    break;
                }
                string value;
                if (values.TryGetValue(template.Substring(open + 1, close - open - 1), out value))
                {
                    output.Append(template, position, open - position).Append(value);
                    position = close + 1;
                }
                else
                {
                    output.Append(template, position, close - position);
                    position = close;
                }
            }
            return output.ToString();
        }

        private static string Link(string href, string text)
        {
            return "<a href=\"" + Url(href) + "\">" + Html(text) + "</a>";
        }

        private static string Url(string fileName)
        {
            return Uri.EscapeDataString(fileName ?? "");
        }

        private static string Html(string text)
        {
            return (text ?? "").Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;");
        }

        private static void Write(string path, string text)
        {
            File.WriteAllText(path, text, new UTF8Encoding(false));
        }
    }
}
