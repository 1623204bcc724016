using System;

namespace Autodesk.Aec.Content.XmlUtility.Config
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
        /// Sets every attribute at once; the parameterless constructor stays because XmlSerializer
        /// needs it to rebuild instances.
        /// </summary>
        public Property(string name, bool isRequired, string dataControlType, string enumType)
        {
            this.Name = name;
            this.IsRequired = isRequired;
            // Written to XML under the attribute name DeclaredType, not DataControlType, so
            // renaming the property keeps files compatible.
            this.DataControlType = dataControlType;
            this.EnumType = enumType;
        }

        /// <summary>
        /// Name of property element
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// True if required, false otherwise
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool IsRequired { get; set; }

        /// <summary>
        /// Data declared type - Integer, String or Double
        /// </summary>
        [System.Xml.Serialization.XmlAttribute("DeclaredType")]
        public string DataControlType { get; set; }

        /// <summary>
        /// Corresponding declared type name in .net
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string EnumType { get; set; }

     
    }
}
