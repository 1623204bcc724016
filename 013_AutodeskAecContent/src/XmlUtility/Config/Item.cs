using System;

namespace Autodesk.Aec.Content.XmlUtility.Config
{
    /// <summary>
    /// Item class
    /// </summary>
    [Serializable]
    public class Item
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public Item()
        {
        }

        /// <summary>
        /// Contstructor with value
        /// </summary>
        public Item(string value)
        {
            this.Value = value;
        }

        /// <summary>
        /// Value is written as the element's text content rather than as an attribute or child
        /// element.
        /// </summary>
        [System.Xml.Serialization.XmlText]
        public string Value { get; set; }
    }
}
