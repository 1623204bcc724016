// Stand-in for the point-cloud codec API (AmberCore.IsdCodecAPI.Common): the codec, importer and
// exporter contracts and the point / extent / data-info values that codecs hand back.
using System;

namespace AmberCore.IsdCodecAPI.Common
{
    public interface IVectorCodec
    {
        string Name { get; }
        string FormatType { get; }
        IVectorImporter Importer { get; }
        IVectorExporter Exporter { get; }
    }

    public interface IVectorImporter : IDisposable
    {
        bool Open(string path);
        void Close();
        DataInfo GetDataInfo();
        Point GetFirstPoint();
        Point GetNextPoint();
    }

    public interface IVectorExporter : IDisposable
    {
    }

    public class Point
    {
        public Point(double x, double y, double z) { X = x; Y = y; Z = z; }
        public Point(double x, double y, double z, float intensity, byte red, byte green, byte blue)
            : this(x, y, z)
        {
            Intensity = intensity; Red = red; Green = green; Blue = blue;
        }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public float Intensity { get; set; }
        public byte Red { get; set; }
        public byte Green { get; set; }
        public byte Blue { get; set; }
    }

    public class Extent
    {
        public Extent(double minX, double minY, double maxX, double maxY)
        {
            MinX = minX; MinY = minY; MaxX = maxX; MaxY = maxY;
        }
        public double MinX { get; }
        public double MinY { get; }
        public double MaxX { get; }
        public double MaxY { get; }
    }

    public class DataInfo
    {
    }

    public class VectorDataInfo : DataInfo
    {
        public VectorDataInfo(Extent extent, double minElevation, double maxElevation, ulong numOfPoints)
        {
            Extent = extent; MinElevation = minElevation; MaxElevation = maxElevation; NumOfPoints = numOfPoints;
        }
        public Extent Extent { get; }
        public double MinElevation { get; }
        public double MaxElevation { get; }
        public ulong NumOfPoints { get; }
    }
}
