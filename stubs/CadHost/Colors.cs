// Stand-in for the CAD host's colour types (Autodesk.AutoCAD.Colors) and the font descriptor of its
// graphics interface.
using System;

namespace Autodesk.AutoCAD.Colors
{
    /// <summary>
    /// Models a colour as a method plus either an index or an RGB triple, with ByLayer stored as
    /// index 256 and ByBlock as index 0.
    /// </summary>
    public enum ColorMethod { ByBlock = 193, ByLayer = 192, ByColor = 194, ByAci = 195, ByPen = 196, Foreground = 197, LayerOff = 198, LayerFrozen = 199, None = 200 }

    public partial class Color
    {
        private Color(ColorMethod method, short index, byte r, byte g, byte b) { ColorMethod = method; ColorIndex = index; Red = r; Green = g; Blue = b; }
        public ColorMethod ColorMethod { get; }
        public short ColorIndex { get; }
        public byte Red { get; }
        public byte Green { get; }
        public byte Blue { get; }
        public bool IsByLayer => ColorMethod == ColorMethod.ByLayer || (ColorMethod == ColorMethod.ByAci && ColorIndex == 256);
        public bool IsByBlock => ColorMethod == ColorMethod.ByBlock || (ColorMethod == ColorMethod.ByAci && ColorIndex == 0);
        public bool IsByAci => ColorMethod == ColorMethod.ByAci;
        public bool IsByColor => ColorMethod == ColorMethod.ByColor;
        public string ColorName => IsByColor ? $"{Red},{Green},{Blue}" : ColorIndex.ToString();
        public string ColorNameForDisplay => IsByLayer ? "ByLayer" : IsByBlock ? "ByBlock" : ColorName;
        public System.Drawing.Color ColorValue => IsByColor ? System.Drawing.Color.FromArgb(Red, Green, Blue) : AciToRgb(ColorIndex);
        public int EntityColor => IsByColor ? (Red << 16) | (Green << 8) | Blue : ColorIndex;
        public static Color FromColorIndex(ColorMethod method, short index)
        {
            if (method == ColorMethod.ByLayer) index = 256; else if (method == ColorMethod.ByBlock) index = 0;
            var rgb = AciToRgb(index);
            return new Color(method, index, rgb.R, rgb.G, rgb.B);
        }
        public static Color FromRgb(byte red, byte green, byte blue) => new Color(ColorMethod.ByColor, -1, red, green, blue);
        public static Color FromColor(System.Drawing.Color c) => FromRgb(c.R, c.G, c.B);
        public static Color FromNames(string colorName, string bookName) => short.TryParse(colorName, out var i) ? FromColorIndex(ColorMethod.ByAci, i) : FromColor(System.Drawing.Color.FromName(colorName));
        /// <summary>The basic colours of the index table; the rest map to grey.</summary>
        private static System.Drawing.Color AciToRgb(short index)
        {
            // Only indexes 1 to 9 get their own colour in this stub; every other index, including
            // 0 and 256, gives grey (128,128,128), unlike the host, which gives each index from 1
            // to 255 its own colour.
            switch (index)
            {
                case 1: return System.Drawing.Color.FromArgb(255, 0, 0);
                case 2: return System.Drawing.Color.FromArgb(255, 255, 0);
                case 3: return System.Drawing.Color.FromArgb(0, 255, 0);
                case 4: return System.Drawing.Color.FromArgb(0, 255, 255);
                case 5: return System.Drawing.Color.FromArgb(0, 0, 255);
                case 6: return System.Drawing.Color.FromArgb(255, 0, 255);
                case 7: return System.Drawing.Color.FromArgb(255, 255, 255);
                case 8: return System.Drawing.Color.FromArgb(128, 128, 128);
                case 9: return System.Drawing.Color.FromArgb(192, 192, 192);
                default: return System.Drawing.Color.FromArgb(128, 128, 128);
            }
        }
        public override bool Equals(object obj) => obj is Color c && c.ColorMethod == ColorMethod && c.ColorIndex == ColorIndex && c.Red == Red && c.Green == Green && c.Blue == Blue;
        public override int GetHashCode() => EntityColor;
        public override string ToString() => ColorNameForDisplay;
    }
}

namespace Autodesk.AutoCAD.GraphicsInterface
{
    public partial struct FontDescriptor
    {
        public FontDescriptor(string typeFace, bool bold, bool italic, int characterSet, int pitchAndFamily)
        { TypeFace = typeFace; Bold = bold; Italic = italic; CharacterSet = characterSet; PitchAndFamily = pitchAndFamily; }
        public string TypeFace { get; }
        public bool Bold { get; }
        public bool Italic { get; }
        public int CharacterSet { get; }
        public int PitchAndFamily { get; }
    }
}
