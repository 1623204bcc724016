using System;
using System.Xml.Serialization;

namespace Autodesk.Aec.Content.XmlUtility.Model
{
    /// <summary>
    /// Connection point direction; X, Y and Z are written as the attributes x, y and z.
    /// </summary>
    [Serializable]
    public class Vector3d
    {
        public Vector3d()
        {
        }

        public Vector3d(double x, double y, double z)
        {
            this.X = x;
            this.Y = y;
            this.Z = z;
        }

        [XmlAttribute("x")]
        public double X { get; set; }

        [XmlAttribute("y")]
        public double Y { get; set; }

        [XmlAttribute("z")]
        public double Z { get; set; }
    }
}
