// Stand-in for Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer (the VB6 Printer object of the
// Power Packs): drawing calls in VB6 scale units are recorded page by page and printed through a PrintDocument on
// EndDoc. Where no printer is installed (or PrintFileName is set) the pages are written as PNG images instead.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Drawing.Text;
using System.IO;

namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
{
    public enum ScaleModeConstants : short
    {
        vbUser = 0, vbTwips = 1, vbPoints = 2, vbPixels = 3, vbCharacters = 4, vbInches = 5, vbMillimeters = 6, vbCentimeters = 7,
        vbHimetric = 8, vbContainerPosition = 9, vbContainerSize = 10
    }

    public enum PrinterObjectConstants : short
    {
        vbPRORPortrait = 1, vbPRORLandscape = 2,
        vbPRCMMonochrome = 1, vbPRCMColor = 2,
        vbPRDPSimplex = 1, vbPRDPHorizontal = 2, vbPRDPVertical = 3,
        vbPRPQDraft = -1, vbPRPQLow = -2, vbPRPQMedium = -3, vbPRPQHigh = -4,
        vbPRPSLetter = 1, vbPRPSA4 = 9
    }

    public class Printer
    {
        // Device unit: 1/100 inch, the unit of a PrintDocument page's Graphics.
        const float DevPerInch = 100f;
        const float TwipsPerDev = 1440f / DevPerInch;

        readonly List<List<Action<Graphics>>> pages = new List<List<Action<Graphics>>>();
        List<Action<Graphics>> page;
        float pageWTwips = 8.5f * 1440f, pageHTwips = 11f * 1440f;
        short scaleMode = 1, orientation = 1;
        float scaleLeft, scaleTop, scaleWidth, scaleHeight;
        Font font = new Font("Arial", 10f);
        static readonly Graphics measure = Graphics.FromImage(new Bitmap(1, 1));

        public Printer()
        {
            ResetScale();
            NewDocument();
        }

        void NewDocument() { pages.Clear(); page = new List<Action<Graphics>>(); pages.Add(page); }

        void ResetScale()
        {
            if (scaleMode == 0) return;
            scaleLeft = 0; scaleTop = 0;
            scaleWidth = pageWTwips / TwipsPerUnit(scaleMode, true);
            scaleHeight = pageHTwips / TwipsPerUnit(scaleMode, false);
        }

        float TwipsPerUnit(short mode, bool x)
        {
            switch (mode)
            {
                case 0: return x ? pageWTwips / scaleWidth : pageHTwips / scaleHeight;
                case 1: return 1f;
                case 2: return 20f;
                case 3: return TwipsPerDev;
                case 4: return x ? 120f : 240f;
                case 5: return 1440f;
                case 6: return 1440f / 25.4f;
                case 7: return 1440f / 2.54f;
                case 8: return 1440f / 2540f;
                default: return 1f;
            }
        }

        float DevX(float x) { return (x - scaleLeft) * TwipsPerUnit(scaleMode, true) / TwipsPerDev; }
        float DevY(float y) { return (y - scaleTop) * TwipsPerUnit(scaleMode, false) / TwipsPerDev; }
        float DevW(float w) { return w * TwipsPerUnit(scaleMode, true) / TwipsPerDev; }

        static Color Ole(int c) { return ColorTranslator.FromOle(c); }
        Color LineColor(int color) { return color == -1 ? Ole(ForeColor) : Ole(color); }

        Pen MakePen(Color c)
        {
            var pen = new Pen(c, Math.Max(1, (int)DrawWidth));
            switch (DrawStyle)
            {
                case 1: pen.DashStyle = DashStyle.Dash; break;
                case 2: pen.DashStyle = DashStyle.Dot; break;
                case 3: pen.DashStyle = DashStyle.DashDot; break;
                case 4: pen.DashStyle = DashStyle.DashDotDot; break;
                case 5: pen.Color = Color.Transparent; break;
            }
            return pen;
        }

        // ---- drawing ----
        public void Line(float x1, float y1, float x2, float y2, int color = -1, bool box = false, bool fill = false)
        {
            Line(false, x1, y1, false, x2, y2, color, box, fill);
        }

        public void Line(float x2, float y2) { Line(true, 0f, 0f, false, x2, y2, -1, false, false); }

        public void Line(bool relativeStart, float x1, float y1, bool relativeEnd, float x2, float y2, int color, bool box, bool fill = false)
        {
            if (relativeStart) { x1 += CurrentX; y1 += CurrentY; }
            if (relativeEnd) { x2 += x1; y2 += y1; }
            float a = DevX(x1), b = DevY(y1), c = DevX(x2), d = DevY(y2);
            Color col = LineColor(color);
            Pen pen = MakePen(col);
            if (box)
            {
                var r = RectangleF.FromLTRB(Math.Min(a, c), Math.Min(b, d), Math.Max(a, c), Math.Max(b, d));
                Brush br = fill ? new SolidBrush(col) : (FillStyle == 0 ? new SolidBrush(Ole(FillColor)) : null);
                page.Add(g =>
                {
                    if (br != null) g.FillRectangle(br, r);
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height);
                });
            }
            else page.Add(g => g.DrawLine(pen, a, b, c, d));
            CurrentX = x2; CurrentY = y2;
        }

        public void Circle(float x, float y, float radius, int color = -1, float startAngle = float.NaN, float endAngle = float.NaN, float aspect = 1.0f)
        {
            Circle(false, x, y, radius, color, startAngle, endAngle, aspect);
        }

        public void Circle(bool relativeStart, float x, float y, float radius, int color, float startAngle, float endAngle, float aspect)
        {
            if (relativeStart) { x += CurrentX; y += CurrentY; }
            float cx = DevX(x), cy = DevY(y), rx = Math.Abs(DevW(radius)), ry = rx;
            if (aspect > 1) { ry = rx; rx = rx / aspect; } else ry = rx * aspect;
            var pen = MakePen(LineColor(color));
            Brush br = FillStyle == 0 ? new SolidBrush(Ole(FillColor)) : null;
            if (float.IsNaN(startAngle) && float.IsNaN(endAngle))
                page.Add(g => { if (br != null) g.FillEllipse(br, cx - rx, cy - ry, 2 * rx, 2 * ry); g.DrawEllipse(pen, cx - rx, cy - ry, 2 * rx, 2 * ry); });
            else
            {
                // Negative angles only lose their sign here, so no line is drawn from the centre
                // to that end of the arc, which VB6's Circle draws for a negative start or end
                // angle.
                float s = float.IsNaN(startAngle) ? 0 : Math.Abs(startAngle), e = float.IsNaN(endAngle) ? (float)(2 * Math.PI) : Math.Abs(endAngle);
                float sweep = e - s; if (sweep <= 0) sweep += (float)(2 * Math.PI);
                float sd = -s * 180f / (float)Math.PI, swd = -sweep * 180f / (float)Math.PI;
                page.Add(g => g.DrawArc(pen, cx - rx, cy - ry, 2 * rx, 2 * ry, sd, swd));
            }
            CurrentX = x; CurrentY = y;
        }

        public void PSet(float x, float y) { PSet(false, x, y, ForeColor); }
        public void PSet(float x, float y, int color) { PSet(false, x, y, color); }
        public void PSet(bool relativeStart, float x, float y, int color)
        {
            if (relativeStart) { x += CurrentX; y += CurrentY; }
            float a = DevX(x), b = DevY(y), w = Math.Max(1, (int)DrawWidth);
            var br = new SolidBrush(Ole(color));
            page.Add(g => g.FillRectangle(br, a - w / 2, b - w / 2, w, w));
            CurrentX = x; CurrentY = y;
        }

        /// <summary>
        /// The source rectangle x2, y2, width2 and height2 is ignored here and the whole picture is
        /// drawn, while the Power Packs PaintPicture copies only that part of the source image.
        /// </summary>
        public void PaintPicture(Image picture, float x1, float y1, float width1 = float.NaN, float height1 = float.NaN,
            float x2 = 0, float y2 = 0, float width2 = float.NaN, float height2 = float.NaN)
        {
            if (picture == null) return;
            var img = (Image)picture.Clone();
            float a = DevX(x1), b = DevY(y1);
            float w = float.IsNaN(width1) ? img.Width * DevPerInch / img.HorizontalResolution : DevW(width1);
            float h = float.IsNaN(height1) ? img.Height * DevPerInch / img.VerticalResolution : (height1 * TwipsPerUnit(scaleMode, false) / TwipsPerDev);
            page.Add(g => g.DrawImage(img, a, b, w, h));
        }

        // ---- text ----
        public void Write(params object[] args) { Output(args, false); }
        public void Print(params object[] args) { Output(args, true); }

        void Output(object[] args, bool newLine)
        {
            string text = "";
            if (args != null) foreach (var o in args) text += Convert.ToString(o);
            if (text.Length > 0)
            {
                float a = DevX(CurrentX), b = DevY(CurrentY);
                var f = (Font)font.Clone();
                var br = new SolidBrush(Ole(ForeColor));
                string t = text;
                page.Add(g => g.DrawString(t, f, br, a, b, StringFormat.GenericTypographic));
            }
            if (newLine) { CurrentX = scaleLeft; CurrentY += TextHeight(text.Length > 0 ? text : "X"); }
            else CurrentX += TextWidth(text);
        }

        SizeF MeasureInches(string text)
        {
            var s = measure.MeasureString(string.IsNullOrEmpty(text) ? " " : text, font, PointF.Empty, StringFormat.GenericTypographic);
            float w = string.IsNullOrEmpty(text) ? 0 : s.Width / measure.DpiX;
            return new SizeF(w, font.GetHeight(measure) / measure.DpiY);
        }

        public float TextWidth(string text) { return MeasureInches(text).Width * 1440f / TwipsPerUnit(scaleMode, true); }
        public float TextHeight(string text) { return MeasureInches(text).Height * 1440f / TwipsPerUnit(scaleMode, false); }

        // ---- scale ----
        public void Scale() { scaleMode = 1; ResetScale(); }
        public void Scale(float x1, float y1, float x2, float y2)
        {
            scaleMode = 0; scaleLeft = x1; scaleTop = y1; scaleWidth = x2 - x1; scaleHeight = y2 - y1;
            CurrentX = x1; CurrentY = y1;
        }

        public float ScaleX(float value, short fromScale = 8, short toScale = -1)
        {
            if (fromScale == -1) fromScale = scaleMode;
            if (toScale == -1) toScale = scaleMode;
            return value * TwipsPerUnit(fromScale, true) / TwipsPerUnit(toScale, true);
        }

        public float ScaleY(float value, short fromScale = 8, short toScale = -1)
        {
            if (fromScale == -1) fromScale = scaleMode;
            if (toScale == -1) toScale = scaleMode;
            return value * TwipsPerUnit(fromScale, false) / TwipsPerUnit(toScale, false);
        }

        public short ScaleMode { get { return scaleMode; } set { scaleMode = value; ResetScale(); } }
        public float ScaleLeft { get { return scaleLeft; } set { scaleLeft = value; scaleMode = 0; } }
        public float ScaleTop { get { return scaleTop; } set { scaleTop = value; scaleMode = 0; } }
        public float ScaleWidth { get { return scaleWidth; } set { scaleWidth = value; scaleMode = 0; } }
        public float ScaleHeight { get { return scaleHeight; } set { scaleHeight = value; scaleMode = 0; } }
        public float TwipsPerPixelX { get { return TwipsPerDev; } }
        public float TwipsPerPixelY { get { return TwipsPerDev; } }

        public float CurrentX { get; set; }
        public float CurrentY { get; set; }
        public short DrawWidth { get; set; } = 1;
        public short DrawStyle { get; set; }
        public short DrawMode { get; set; } = 13;
        public short FillStyle { get; set; } = 1;
        public int FillColor { get; set; }
        public int ForeColor { get; set; }

        // ---- font ----
        public Font Font { get { return font; } set { if (value != null) font = value; } }
        public string FontName { get { return font.Name; } set { font = new Font(value, font.Size, font.Style); } }
        public float FontSize { get { return font.Size; } set { if (value > 0) font = new Font(font.FontFamily, value, font.Style); } }
        bool Has(FontStyle s) { return (font.Style & s) != 0; }
        void Set(FontStyle s, bool on) { font = new Font(font, on ? font.Style | s : font.Style & ~s); }
        public bool FontBold { get { return Has(FontStyle.Bold); } set { Set(FontStyle.Bold, value); } }
        public bool FontItalic { get { return Has(FontStyle.Italic); } set { Set(FontStyle.Italic, value); } }
        public bool FontUnderline { get { return Has(FontStyle.Underline); } set { Set(FontStyle.Underline, value); } }
        public bool FontStrikethru { get { return Has(FontStyle.Strikeout); } set { Set(FontStyle.Strikeout, value); } }
        public bool FontTransparent { get; set; } = true;
        public short FontCount { get { return (short)new InstalledFontCollection().Families.Length; } }
        public string this[int index] { get { return new InstalledFontCollection().Families[index].Name; } }
        public string Fonts(int index) { return this[index]; }

        // ---- page and device ----
        public short Orientation
        {
            get { return orientation; }
            set
            {
                if (value != orientation && (value == 1 || value == 2))
                {
                    orientation = value;
                    var t = pageWTwips; pageWTwips = pageHTwips; pageHTwips = t;
                    ResetScale();
                }
            }
        }
        public int Width { get { return (int)pageWTwips; } set { pageWTwips = value; ResetScale(); } }
        public int Height { get { return (int)pageHTwips; } set { pageHTwips = value; ResetScale(); } }
        public short Page { get { return (short)pages.Count; } }
        public short ColorMode { get; set; } = 2;
        /// <summary>
        /// Copies, Duplex, PaperBin, PaperSize, PrintQuality and ColorMode are only stored here,
        /// and EndDoc passes just the orientation to the PrintDocument, while the Power Packs
        /// Printer prints with these settings.
        /// </summary>
        public short Copies { get; set; } = 1;
        public short Duplex { get; set; } = 1;
        public short PaperBin { get; set; }
        public short PaperSize { get; set; } = 1;
        public short PrintQuality { get; set; } = -4;
        public bool RightToLeft { get; set; }
        public string DocumentName { get; set; } = "document";
        public string PrintFileName { get; set; }
        public PrintAction PrintAction { get; set; } = PrintAction.PrintToPrinter;
        public string DeviceName { get { return new PrinterSettings().PrinterName; } }
        public bool IsDefaultPrinter { get { return new PrinterSettings().IsDefaultPrinter; } }

        /// <summary>Files the last EndDoc wrote where no printer was at hand.</summary>
        public List<string> OutputFiles { get; } = new List<string>();

        public void NewPage() { page = new List<Action<Graphics>>(); pages.Add(page); CurrentX = scaleLeft; CurrentY = scaleTop; }
        public void KillDoc() { NewDocument(); }

        public void EndDoc()
        {
            var doc = pages.ToArray();
            NewDocument();
            CurrentX = scaleLeft; CurrentY = scaleTop;
            if (doc.Length == 1 && doc[0].Count == 0) return;
            bool havePrinter = false;
            try { havePrinter = PrinterSettings.InstalledPrinters.Count > 0; } catch { }
            // Any PrintAction other than PrintToPrinter gives PNG files here, so PrintToPreview
            // opens no preview window as it does in the Power Packs Printer.
            if (havePrinter && string.IsNullOrEmpty(PrintFileName) && PrintAction == PrintAction.PrintToPrinter)
            {
                try
                {
                    int i = 0;
                    var pd = new PrintDocument { DocumentName = DocumentName, PrintController = new StandardPrintController() };
                    pd.DefaultPageSettings.Landscape = orientation == 2;
                    pd.PrintPage += (s, e) =>
                    {
                        foreach (var op in doc[i]) op(e.Graphics);
                        i++;
                        e.HasMorePages = i < doc.Length;
                    };
                    pd.Print();
                    return;
                }
                catch (Exception) { }
            }
            OutputFiles.Clear();
            string baseName = string.IsNullOrEmpty(PrintFileName)
                ? Path.Combine(Path.GetTempPath(), (DocumentName ?? "document") + "_" + DateTime.Now.ToString("yyyyMMddHHmmss"))
                : Path.Combine(Path.GetDirectoryName(Path.GetFullPath(PrintFileName)), Path.GetFileNameWithoutExtension(PrintFileName));
            for (int p = 0; p < doc.Length; p++)
            {
                using (var bmp = new Bitmap((int)(pageWTwips / TwipsPerDev), (int)(pageHTwips / TwipsPerDev)))
                {
                    bmp.SetResolution(DevPerInch, DevPerInch);
                    using (var g = Graphics.FromImage(bmp))
                    {
                        g.Clear(Color.White);
                        g.PageUnit = GraphicsUnit.Pixel;
                        foreach (var op in doc[p]) op(g);
                    }
                    string f = baseName + "_" + (p + 1) + ".png";
                    bmp.Save(f, System.Drawing.Imaging.ImageFormat.Png);
                    OutputFiles.Add(f);
                }
            }
        }
    }
}
