// Stand-in for the word processor's automation interface (Microsoft.Office.Interop.Word), written from
// what the reports call: a document opened from an HTML file holds its paragraphs and tables, its page
// setup, and header and footer text; SaveAs writes it as a WordprocessingML package.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using System.Security;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public enum WdAlertLevel { wdAlertsNone = 0, wdAlertsMessageBox = -2, wdAlertsAll = -1 }
    public enum WdViewType { wdNormalView = 1, wdOutlineView = 2, wdPrintView = 3, wdPrintPreview = 4, wdMasterView = 5, wdWebView = 6, wdReadingView = 7 }
    public enum WdOrientation { wdOrientPortrait = 0, wdOrientLandscape = 1 }
    public enum WdHeaderFooterIndex { wdHeaderFooterPrimary = 1, wdHeaderFooterFirstPage = 2, wdHeaderFooterEvenPages = 3 }
    public enum WdTabAlignment { wdAlignTabLeft = 0, wdAlignTabCenter = 1, wdAlignTabRight = 2, wdAlignTabDecimal = 3, wdAlignTabBar = 4 }
    public enum WdTabLeader { wdTabLeaderSpaces = 0, wdTabLeaderDots = 1, wdTabLeaderDashes = 2, wdTabLeaderLines = 3 }
    public enum WdCollapseDirection { wdCollapseEnd = 0, wdCollapseStart = 1 }
    public enum WdInlineShapeType { wdInlineShapePicture = 3, wdInlineShapeHorizontalLine = 6 }
    public enum WdBorderType { wdBorderTop = -1, wdBorderLeft = -2, wdBorderBottom = -3, wdBorderRight = -4 }
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatText = 2, wdFormatHTML = 8, wdFormatXMLDocument = 12, wdFormatPDF = 17 }
    public enum WdFieldType { wdFieldEmpty = -1, wdFieldPage = 33, wdFieldNumPages = 26 }

    public interface _Application { void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null); }
    public interface _Document { void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null); }

    [ProgId("Word.Application")]
    public class Application : _Application
    {
        public Application() { Documents = new Documents(this); }
        public Documents Documents { get; }
        public object DisplayAlerts { get; set; } = WdAlertLevel.wdAlertsAll;
        public bool Visible { get; set; }
        public float InchesToPoints(float inches) => inches * 72f;
        /// <summary>
        /// SaveChanges and the other arguments are ignored, so every open document is closed
        /// without saving, whereas Word's Quit saves or discards changes according to SaveChanges.
        /// </summary>
        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) { foreach (var d in Documents.openDocuments.ToList()) d.Close(); }
    }

    public class Documents : IEnumerable
    {
        private readonly Application app;
        internal readonly List<Document> openDocuments = new List<Document>();
        internal Documents(Application app) { this.app = app; }
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null)
        {
            // Any file is read as HTML text, and ConfirmConversions, ReadOnly and AddToRecentFiles
            // are ignored, unlike Word, which also opens its own formats and honours ReadOnly.
            var d = new Document(app, File.ReadAllText(Convert.ToString(FileName)));
            openDocuments.Add(d);
            return d;
        }
        public int Count => openDocuments.Count;
        public IEnumerator GetEnumerator() => openDocuments.GetEnumerator();
    }

    /// <summary>A block of the body: a paragraph of text or a table of cells.</summary>
    internal sealed class Block { public string Text; public bool Bold; public List<List<string>> Rows; public bool IsRule; }

    public class Document : _Document
    {
        internal readonly List<Block> Blocks = new List<Block>();
        internal Document(Application app, string html)
        {
            Application = app;
            ActiveWindow = new Window();
            PageSetup = new PageSetup();
            Sections = new Sections(this);
            Parse(html);
            InlineShapes = new InlineShapes(this);
            Tables = new Tables(this);
            // Content is an empty range of its own, not the body, so text read or inserted through
            // it never touches the parsed blocks, whereas Word's Content spans the document's main
            // text.
            Content = new Range(null);
        }
        public Application Application { get; }
        public Window ActiveWindow { get; }
        public PageSetup PageSetup { get; }
        public Sections Sections { get; }
        public InlineShapes InlineShapes { get; }
        public Tables Tables { get; }
        public Range Content { get; }
        public bool Closed { get; private set; }

        /// <summary>
        /// Head, title, style and script elements are dropped, and only text, tables and horizontal
        /// rules are kept, with bold as the only formatting; Word keeps much of a page's styling
        /// and its images when it opens HTML.
        /// </summary>
        private void Parse(string html)
        {
            var body = Regex.Replace(html, "<(head|title|style|script)[^>]*>.*?</\\1>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            body = Regex.Replace(body, "[\r\n]+", " ");
            int pos = 0;
            foreach (Match t in Regex.Matches(body, "<table[^>]*>(.*?)</table>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
            {
                AddText(body.Substring(pos, t.Index - pos));
                var rows = new List<List<string>>();
                foreach (Match r in Regex.Matches(t.Groups[1].Value, "<tr[^>]*>(.*?)</tr>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
                    rows.Add(Regex.Matches(r.Groups[1].Value, "<t[dh][^>]*>(.*?)</t[dh]>", RegexOptions.IgnoreCase | RegexOptions.Singleline)
                        .Cast<Match>().Select(c => Plain(c.Groups[1].Value)).ToList());
                Blocks.Add(new Block { Rows = rows });
                pos = t.Index + t.Length;
            }
            AddText(body.Substring(pos));
        }
        private void AddText(string html)
        {
            foreach (var piece in Regex.Split(html, "(<hr[^>]*>)|<br\\s*/?>|</p>|</h\\d>|</div>", RegexOptions.IgnoreCase))
            {
                if (piece == null) continue;
                if (Regex.IsMatch(piece, "^<hr", RegexOptions.IgnoreCase)) { Blocks.Add(new Block { IsRule = true }); continue; }
                var text = Plain(piece);
                if (text.Trim().Length > 0) Blocks.Add(new Block { Text = text, Bold = Regex.IsMatch(piece, "<(b|h\\d)[ >]", RegexOptions.IgnoreCase) });
            }
        }
        private static string Plain(string html) =>
            WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(html, "<br\\s*/?>", " ", RegexOptions.IgnoreCase), "<[^>]+>", "").Replace("&nbsp;", " ").Replace("&nbsp", " ")).Replace('\u00a0', ' ').Trim();

        /// <summary>
        /// FileFormat is ignored and the document is always written as a WordprocessingML package,
        /// whereas Word's SaveAs writes the format asked for, such as HTML or PDF.
        /// </summary>
        public void SaveAs(object FileName, object FileFormat = null) => DocxWriter.Write(this, Convert.ToString(FileName));
        /// <summary>
        /// SaveChanges is ignored and nothing is saved, while Word's Close saves or discards
        /// changes according to it.
        /// </summary>
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            Closed = true;
            Application.Documents.openDocuments.Remove(this);
        }
    }

    public class Window { public View View { get; } = new View(); }
    public class View { public WdViewType Type { get; set; } = WdViewType.wdPrintView; }

    public class PageSetup
    {
        public WdOrientation Orientation { get; set; }
        public float TopMargin { get; set; } = 72f;
        public float BottomMargin { get; set; } = 72f;
        public float LeftMargin { get; set; } = 90f;
        public float RightMargin { get; set; } = 90f;
        public float HeaderDistance { get; set; } = 36f;
        public float FooterDistance { get; set; } = 36f;
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> list = new List<Section>();
        internal Sections(Document d) { list.Add(new Section(d)); }
        public Section this[int index] => list[index - 1];
        public int Count => list.Count;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Section
    {
        internal Section(Document d) { PageSetup = d.PageSetup; }
        public PageSetup PageSetup { get; }
        public HeadersFooters Headers { get; } = new HeadersFooters();
        public HeadersFooters Footers { get; } = new HeadersFooters();
    }

    public class HeadersFooters
    {
        private readonly Dictionary<WdHeaderFooterIndex, HeaderFooter> items = new Dictionary<WdHeaderFooterIndex, HeaderFooter>();
        public HeaderFooter this[WdHeaderFooterIndex index] => items.TryGetValue(index, out var h) ? h : items[index] = new HeaderFooter();
    }

    public class HeaderFooter
    {
        internal readonly Story Story = new Story();
        public Range Range => new Range(Story);
    }

    /// <summary>The text of a header or footer: runs of text and fields, and its tab stops.</summary>
    internal sealed class Story
    {
        public readonly List<object> Runs = new List<object>();   // string, or WdFieldType / field code
        public readonly TabStops Tabs = new TabStops();
        public float FontSize = 10f;
    }

    public class Range
    {
        private readonly Story story;
        private bool collapsedToStart;
        internal Range(Story s) { story = s ?? new Story(); Font = new Font(story); Paragraphs = new Paragraphs(story); Fields = new Fields(this); }
        internal Story Story => story;
        public Font Font { get; }
        public Paragraphs Paragraphs { get; }
        public Fields Fields { get; }
        /// <summary>
        /// Fields add nothing to Text, where Word's Range.Text includes each field's result.
        /// </summary>
        public string Text => string.Concat(story.Runs.Select(r => r as string ?? ""));
        public void InsertBefore(string text) => story.Runs.Insert(0, text);
        public void InsertAfter(string text) => story.Runs.Add(text);
        /// <summary>
        /// With no Direction the range collapses to its end here, while Word's Collapse collapses
        /// to the start by default.
        /// </summary>
        public void Collapse(object Direction = null) { collapsedToStart = Direction is WdCollapseDirection d && d == WdCollapseDirection.wdCollapseStart; }
        internal void AddField(object field) { if (collapsedToStart) story.Runs.Insert(0, field); else story.Runs.Add(field); }
    }

    /// <summary>
    /// Bold is stored but has no effect on the saved text, unlike Word's Font.Bold.
    /// </summary>
    public class Font { private readonly Story s; internal Font(Story s) { this.s = s; } public float Size { get => s.FontSize; set => s.FontSize = value; } public int Bold { get; set; } }
    public class Paragraphs { private readonly Story s; internal Paragraphs(Story s) { this.s = s; } public TabStops TabStops => s.Tabs; }

    public class TabStops : IEnumerable
    {
        internal readonly List<TabStop> List = new List<TabStop>();
        public void ClearAll() => List.Clear();
        public TabStop Add(float Position, object Alignment = null, object Leader = null)
        {
            // Leader is ignored, unlike Word's TabStops.Add, which draws the chosen leader.
            var t = new TabStop { Position = Position, Alignment = Alignment is WdTabAlignment a ? a : WdTabAlignment.wdAlignTabLeft };
            List.Add(t);
            return t;
        }
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }
    public class TabStop { public float Position { get; set; } public WdTabAlignment Alignment { get; set; } }

    public class Fields
    {
        private readonly Range range;
        internal Fields(Range r) { range = r; }
        public Field Add(Range Range, object Type = null, object Text = null, object PreserveFormatting = null)
        {
            // Only PAGE and NUMPAGES are recognised by type, and any other field type gives an
            // empty code, while Word inserts a field of any type.
            string code = Type is WdFieldType t ? (t == WdFieldType.wdFieldPage ? "PAGE" : t == WdFieldType.wdFieldNumPages ? "NUMPAGES" : "") : Convert.ToString(Text ?? "").Trim().ToUpperInvariant();
            var f = new Field { Code = code };
            (Range ?? range).AddField(f);
            return f;
        }
    }
    public class Field { public string Code { get; set; } }

    public class InlineShapes : IEnumerable
    {
        private readonly Document d;
        internal InlineShapes(Document d) { this.d = d; }
        /// <summary>
        /// Only horizontal rules count as inline shapes here, whereas Word also lists pictures and
        /// other inline objects.
        /// </summary>
        public int Count => d.Blocks.Count(b => b.IsRule);
        public IEnumerator GetEnumerator() => d.Blocks.Where(b => b.IsRule).Select(b => new InlineShape(d, b)).ToList().GetEnumerator();
    }
    public class InlineShape
    {
        private readonly Document d; private readonly Block b;
        internal InlineShape(Document d, Block b) { this.d = d; this.b = b; }
        public WdInlineShapeType Type => WdInlineShapeType.wdInlineShapeHorizontalLine;
        public void Delete() => d.Blocks.Remove(b);
    }

    public class Tables : IEnumerable
    {
        private readonly Document d;
        internal Tables(Document d) { this.d = d; }
        private List<Block> List => d.Blocks.Where(b => b.Rows != null).ToList();
        public Table this[int index] => new Table(List[index - 1]);
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.Select(b => new Table(b)).GetEnumerator();
    }
    public class Table
    {
        internal readonly Block Block;
        internal Table(Block b) { Block = b; }
        public Row Rows(int index) => new Row(Block, index - 1);
    }
    internal static class TableFormat
    {
        public static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Block, HashSet<int>> Headings = new System.Runtime.CompilerServices.ConditionalWeakTable<Block, HashSet<int>>();
        public static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Block, HashSet<int>> BottomBorders = new System.Runtime.CompilerServices.ConditionalWeakTable<Block, HashSet<int>>();
    }
    public class Row
    {
        private readonly Block b; private readonly int i;
        internal Row(Block b, int i) { this.b = b; this.i = i; }
        public bool HeadingFormat
        {
            get => TableFormat.Headings.GetOrCreateValue(b).Contains(i);
            set { if (value) TableFormat.Headings.GetOrCreateValue(b).Add(i); else TableFormat.Headings.GetOrCreateValue(b).Remove(i); }
        }
        public Border Borders(WdBorderType type) => new Border(b, i, type);
    }
    public class Border
    {
        private readonly Block b; private readonly int i; private readonly WdBorderType t;
        internal Border(Block b, int i, WdBorderType t) { this.b = b; this.i = i; this.t = t; }
        /// <summary>
        /// Only the bottom border is kept, and setting Visible to false hides nothing, while any
        /// other side always reads as hidden; in Word, each border can be shown and hidden.
        /// </summary>
        public bool Visible
        {
            get => t == WdBorderType.wdBorderBottom && TableFormat.BottomBorders.GetOrCreateValue(b).Contains(i);
            set { if (t == WdBorderType.wdBorderBottom && value) TableFormat.BottomBorders.GetOrCreateValue(b).Add(i); }
        }
    }

    /// <summary>Writes a document as a WordprocessingML package (body, one header, one footer).</summary>
    internal static class DocxWriter
    {
        private const string W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        private const string R = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        private static string Esc(string s) => SecurityElement.Escape(s ?? "");
        private static int Twips(float points) => (int)Math.Round(points * 20);

        public static void Write(Document d, string path)
        {
            if (File.Exists(path)) File.Delete(path);
            var section = d.Sections[1];
            using (var zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                Add(zip, "[Content_Types].xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/word/document.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml\"/><Override PartName=\"/word/header1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.header+xml\"/><Override PartName=\"/word/footer1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.wordprocessingml.footer+xml\"/></Types>");
                Add(zip, "_rels/.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"word/document.xml\"/></Relationships>");
                Add(zip, "word/_rels/document.xml.rels", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/header\" Target=\"header1.xml\"/><Relationship Id=\"rId2\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/footer\" Target=\"footer1.xml\"/></Relationships>");
                // Only the primary header and footer are written, so first-page and even-page ones
                // set through the indexer are dropped, where Word keeps them in the saved file.
                Add(zip, "word/header1.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><w:hdr xmlns:w=\"" + W + "\">" + StoryXml(section.Headers[WdHeaderFooterIndex.wdHeaderFooterPrimary].Story) + "</w:hdr>");
                Add(zip, "word/footer1.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><w:ftr xmlns:w=\"" + W + "\">" + StoryXml(section.Footers[WdHeaderFooterIndex.wdHeaderFooterPrimary].Story) + "</w:ftr>");
                var body = new StringBuilder();
                foreach (var b in d.Blocks) body.Append(BlockXml(b));
                var ps = d.PageSetup;
                bool land = ps.Orientation == WdOrientation.wdOrientLandscape;
                body.Append("<w:sectPr><w:headerReference w:type=\"default\" r:id=\"rId1\"/><w:footerReference w:type=\"default\" r:id=\"rId2\"/>")
                    .Append("<w:pgSz w:w=\"" + (land ? 15840 : 12240) + "\" w:h=\"" + (land ? 12240 : 15840) + "\"" + (land ? " w:orient=\"landscape\"" : "") + "/>")
                    .Append("<w:pgMar w:top=\"" + Twips(ps.TopMargin) + "\" w:right=\"" + Twips(ps.RightMargin) + "\" w:bottom=\"" + Twips(ps.BottomMargin) + "\" w:left=\"" + Twips(ps.LeftMargin) + "\" w:header=\"" + Twips(ps.HeaderDistance) + "\" w:footer=\"" + Twips(ps.FooterDistance) + "\" w:gutter=\"0\"/></w:sectPr>");
                Add(zip, "word/document.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><w:document xmlns:w=\"" + W + "\" xmlns:r=\"" + R + "\"><w:body>" + body + "</w:body></w:document>");
            }
        }

        private static void Add(ZipArchive zip, string name, string xml)
        {
            using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write(xml);
        }

        private static string Run(string text, bool bold = false, float size = 0)
        {
            var sb = new StringBuilder("<w:r>");
            if (bold || size > 0) sb.Append("<w:rPr>" + (bold ? "<w:b/>" : "") + (size > 0 ? "<w:sz w:val=\"" + (int)(size * 2) + "\"/>" : "") + "</w:rPr>");
            var parts = (text ?? "").Split('\t');
            for (int i = 0; i < parts.Length; i++)
            {
                if (i > 0) sb.Append("<w:tab/>");
                sb.Append("<w:t xml:space=\"preserve\">" + Esc(parts[i]) + "</w:t>");
            }
            return sb.Append("</w:r>").ToString();
        }

        private static string BlockXml(Block b)
        {
            if (b.IsRule) return "<w:p><w:pPr><w:pBdr><w:bottom w:val=\"single\" w:sz=\"6\" w:space=\"1\" w:color=\"auto\"/></w:pBdr></w:pPr></w:p>";
            if (b.Rows == null) return "<w:p>" + Run(b.Text, b.Bold) + "</w:p>";
            var headings = TableFormat.Headings.GetOrCreateValue(b);
            var borders = TableFormat.BottomBorders.GetOrCreateValue(b);
            int cols = Math.Max(1, b.Rows.Count == 0 ? 1 : b.Rows.Max(r => r.Count));
            var sb = new StringBuilder("<w:tbl><w:tblPr><w:tblW w:w=\"5000\" w:type=\"pct\"/><w:tblBorders><w:top w:val=\"single\" w:sz=\"4\"/><w:left w:val=\"single\" w:sz=\"4\"/><w:bottom w:val=\"single\" w:sz=\"4\"/><w:right w:val=\"single\" w:sz=\"4\"/><w:insideH w:val=\"single\" w:sz=\"4\"/><w:insideV w:val=\"single\" w:sz=\"4\"/></w:tblBorders></w:tblPr><w:tblGrid>");
            for (int c = 0; c < cols; c++) sb.Append("<w:gridCol/>");
            sb.Append("</w:tblGrid>");
            for (int r = 0; r < b.Rows.Count; r++)
            {
                sb.Append("<w:tr>" + (headings.Contains(r) ? "<w:trPr><w:tblHeader/></w:trPr>" : ""));
                var cells = b.Rows[r];
                for (int c = 0; c < cols; c++)
                {
                    string span = c == cells.Count - 1 && cells.Count < cols ? "<w:gridSpan w:val=\"" + (cols - c) + "\"/>" : "";
                    string border = borders.Contains(r) ? "<w:tcBorders><w:bottom w:val=\"single\" w:sz=\"12\"/></w:tcBorders>" : "";
                    sb.Append("<w:tc><w:tcPr>" + span + border + "</w:tcPr><w:p>" + Run(c < cells.Count ? cells[c] : "") + "</w:p></w:tc>");
                    if (span.Length > 0) break;
                }
                sb.Append("</w:tr>");
            }
            return sb.Append("</w:tbl><w:p/>").ToString();
        }

        private static string StoryXml(Story s)
        {
            var tabs = s.Tabs.List.Count == 0 ? "" : "<w:tabs>" + string.Concat(s.Tabs.List.Select(t => "<w:tab w:val=\"" + (t.Alignment == WdTabAlignment.wdAlignTabCenter ? "center" : t.Alignment == WdTabAlignment.wdAlignTabRight ? "right" : "left") + "\" w:pos=\"" + Twips(t.Position) + "\"/>")) + "</w:tabs>";
            var sb = new StringBuilder();
            var para = new StringBuilder();
            foreach (var run in s.Runs)
            {
                if (run is Field f) { para.Append("<w:fldSimple w:instr=\" " + Esc(f.Code) + " \">" + Run("1", false, s.FontSize) + "</w:fldSimple>"); continue; }
                var lines = ((string)run).Replace("\r\n", "\r").Replace('\n', '\r').Split('\r');
                for (int i = 0; i < lines.Length; i++)
                {
                    if (i > 0) { sb.Append("<w:p><w:pPr>" + tabs + "</w:pPr>" + para + "</w:p>"); para.Clear(); }
                    if (lines[i].Length > 0) para.Append(Run(lines[i], false, s.FontSize));
                }
            }
            sb.Append("<w:p><w:pPr>" + tabs + "</w:pPr>" + para + "</w:p>");
            return sb.ToString();
        }
    }
}
