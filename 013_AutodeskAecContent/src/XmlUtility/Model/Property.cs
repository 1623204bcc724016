using System;

namespace Autodesk.Aec.Content.XmlUtility.Model
{
    /// <summary>
    /// Property class
    /// </summary>
    [Serializable]
    public class Property
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public Property()
        {
        }

        /// <summary>
        /// Name and Value are both stored as attributes, so any value is kept as a string.
        /// </summary>
        public Property(string name, string value)
        {
            this.Name = name;
            this.Value = value;
        }
        /// <summary>
        /// Name of property element
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// Value of property element
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Value { get; set; }
    }
}
