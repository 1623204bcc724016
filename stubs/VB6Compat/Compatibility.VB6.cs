// Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the framework's VB6 compatibility library, which Mono lacks):
// twips/pixels conversion, Format, font changes and the control arrays that upgraded VB6 forms call.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [StandardModule]
    public static class Support
    {
        static float dpiX, dpiY;

        static void EnsureDpi()
        {
            if (dpiX > 0) return;
            try
            {
                using (var b = new Bitmap(1, 1))
                using (var g = Graphics.FromImage(b)) { dpiX = g.DpiX; dpiY = g.DpiY; }
            }
            catch { }
            if (dpiX <= 0) dpiX = 96f;
            if (dpiY <= 0) dpiY = 96f;
        }

        public static float TwipsPerPixelX() { EnsureDpi(); return 1440f / dpiX; }
        public static float TwipsPerPixelY() { EnsureDpi(); return 1440f / dpiY; }
        public static double PixelsToTwipsX(double x) { return x * TwipsPerPixelX(); }
        public static double PixelsToTwipsY(double y) { return y * TwipsPerPixelY(); }
        public static double TwipsToPixelsX(double x) { return x / TwipsPerPixelX(); }
        public static double TwipsToPixelsY(double y) { return y / TwipsPerPixelY(); }

        public static string Format(object expression, string style = "",
            FirstDayOfWeek dayOfWeek = FirstDayOfWeek.Sunday, FirstWeekOfYear weekOfYear = FirstWeekOfYear.Jan1)
        {
            if (expression == null || expression is DBNull) return "";
            if (expression is string s && style != null && style.Length > 0)
            {
                double d;
                if (double.TryParse(s, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, out d))
                    expression = d;
                else
                    return s; // text that is no number comes back as it is
            }
            if (expression is DateTime && !string.IsNullOrEmpty(style))
            {
                // VB6 date patterns: m is the month (n the minute), so they become .NET's M and m.
                var sb = new System.Text.StringBuilder();
                // Every m becomes M here, even right after h or hh, where VB6 Format reads m as
                // minutes, so a style such as hh:mm puts the month in the minutes' place.
                foreach (char ch in style) sb.Append(ch == 'm' ? 'M' : ch == 'n' ? 'm' : ch);
                style = sb.ToString();
            }
            return Strings.Format(expression, style ?? "");
        }

        public static Font FontChangeSize(Font font, decimal size) { return new Font(font.FontFamily, (float)size, font.Style, font.Unit); }
        public static Font FontChangeBold(Font font, bool bold) { return new Font(font, bold ? font.Style | FontStyle.Bold : font.Style & ~FontStyle.Bold); }
        public static Font FontChangeItalic(Font font, bool italic) { return new Font(font, italic ? font.Style | FontStyle.Italic : font.Style & ~FontStyle.Italic); }
        public static Font FontChangeUnderline(Font font, bool underline) { return new Font(font, underline ? font.Style | FontStyle.Underline : font.Style & ~FontStyle.Underline); }
        public static Font FontChangeStrikeout(Font font, bool strike) { return new Font(font, strike ? font.Style | FontStyle.Strikeout : font.Style & ~FontStyle.Strikeout); }
        public static Font FontChangeName(Font font, string name) { return new Font(name, font.Size, font.Style, font.Unit); }
    }

    public enum ScaleModeConstants : short
    {
        vbUser = 0, vbTwips = 1, vbPoints = 2, vbPixels = 3, vbCharacters = 4, vbInches = 5, vbMillimeters = 6, vbCentimeters = 7,
        vbHimetric = 8, vbContainerPosition = 9, vbContainerSize = 10
    }

    /// <summary>A VB6 control array: controls registered under an index with SetIndex, read back by index.</summary>
    public class BaseControlArray<T> : Component, ISupportInitialize where T : class
    {
        readonly SortedDictionary<short, T> items = new SortedDictionary<short, T>();
        public BaseControlArray() { }
        public BaseControlArray(IContainer container) { container?.Add(this); }
        public void SetIndex(T item, short index) { items[index] = item; }
        public short GetIndex(T item) { foreach (var kv in items) if (ReferenceEquals(kv.Value, item)) return kv.Key; return -1; }
        public bool ResetIndex(T item) { var i = GetIndex(item); return i >= 0 && items.Remove(i); }
        public T this[short index] { get { T t; return items.TryGetValue(index, out t) ? t : null; } }
        public int Count() { return items.Count; }
        public short LBound() { foreach (var k in items.Keys) return k; return 0; }
        public short UBound() { short u = -1; foreach (var k in items.Keys) u = k; return u; }
        public IEnumerator<T> GetEnumerator() { return items.Values.GetEnumerator(); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class PictureBoxArray : BaseControlArray<PictureBox>
    {
        public PictureBoxArray() { }
        public PictureBoxArray(IContainer container) : base(container) { }
    }

    public class ToolStripMenuItemArray : BaseControlArray<ToolStripMenuItem>
    {
        public ToolStripMenuItemArray() { }
        public ToolStripMenuItemArray(IContainer container) : base(container) { }
    }
}
