/*
 * Models one part for XML serialization. It holds identifying strings, a list of connection points
 * and a list of name/value model properties. The constructor creates both lists, so callers can
 * append to them without null checks.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Autodesk.Aec.Content.XmlUtility.Model
{
    /// <summary>
    /// Part class
    /// </summary>
    [Serializable]
    public class Part
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public Part()
        {
            ConnectionPoints = new List<ConnectionPoint>();
            ModelProperties = new List<Property>();
        }

        public string PartSizeID { get; set; }
        public string UnitType { get; set; }
        public string Industry { get; set; }
        public string PartType { get; set; }

        /// <summary>
        /// XmlArray names the wrapping element, and each item is written as a child element named
        /// after its type.
        /// </summary>
        [XmlArray("ConnectionPoints")]
        public List<ConnectionPoint> ConnectionPoints { get; set; }

        [XmlArray("ModelProperties")]
        public List<Property> ModelProperties { get; set; }
    }
}
