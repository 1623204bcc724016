using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Autodesk.Aec.Content.XmlUtility.Model
{
    /// <summary>
    /// ConnectionPoint class
    /// </summary>
    [Serializable]
    public class ConnectionPoint
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public ConnectionPoint()
        {
            // Properties starts empty so callers can add to it directly; Location and Direction
            // keep their default values until set.
            Properties = new List<Property>();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public ConnectionPoint(Point3d origin, Vector3d dirVector)
        {
            // Location and Direction are written as child elements, while Name is written as an
            // attribute.
            this.Location = origin;
            this.Direction = dirVector;
            Properties = new List<Property>();
        }

        /// <summary>
        /// Name of the connection point
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// Connect point location
        /// </summary>
        public Point3d Location { get; set; }

        /// <summary>
        /// Connection point direction
        /// </summary>
        public Vector3d Direction { get; set; }

        /// <summary>
        /// Properties of the object
        /// </summary>
        public List<Property> Properties { get; set; }
    }
}
