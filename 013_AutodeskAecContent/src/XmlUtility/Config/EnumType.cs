using System;
using System.Collections.Generic;

namespace Autodesk.Aec.Content.XmlUtility.Config
{
    /// <summary>
    /// A named list of values that a property's EnumType attribute refers to.
    /// </summary>
    [Serializable]
    public class EnumType
    {
        public EnumType()
        {
            this.Items = new List<Item>();
        }

        /// <summary>
        /// Name matched by Property.EnumType
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Name { get; set; }

        public List<Item> Items { get; set; }
    }
}
