namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Xml.Serialization;

    /// <summary>
    /// Catalog Attribute Display Configuration
    /// </summary>
    public class CatalogAttributeDisplayConfig
    {
        /// <summary>
        /// Initializes a new instance of the CatalogAttributeDisplayConfig class
        /// </summary>
        public CatalogAttributeDisplayConfig()
        {
            // Lists are created here so a document without the element still yields an empty list
            // rather than null.
            this.Industries = new List<CatalogIndustryConfig>();
        }

        /// <summary>
        /// Gets or sets the Catalog industry collection
        /// </summary>
        [XmlArrayItem("Industry")]
        public List<CatalogIndustryConfig> Industries { get; set; }
    }

    /// <summary>
    /// Catalog Industry Configuration
    /// </summary>
    public class CatalogIndustryConfig
    {
        /// <summary>
        /// Initializes a new instance of the CatalogIndustryConfig class
        /// </summary>
        public CatalogIndustryConfig()
        {
            this.PartTypes = new List<CatalogPartTypeConfig>();
            this.ConnectionPoint = new CatalogConnectionPointConfig();
        }

        /// <summary>
        /// Gets or sets the Industry name
        /// </summary>
        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the Part type collection
        /// </summary>
        [XmlArrayItem("PartType")]
        public List<CatalogPartTypeConfig> PartTypes { get; set; }

        /// <summary>
        /// Gets or sets the connection point
        /// </summary>
        [XmlElement]
        public CatalogConnectionPointConfig ConnectionPoint { get; set; }
    }

    /// <summary>
    /// Catalog PartType Configuration
    /// </summary>
    public class CatalogPartTypeConfig
    {
        /// <summary>
        /// Initializes a new instance of the CatalogPartTypeConfig class
        /// </summary>
        public CatalogPartTypeConfig()
        {
            this.Attributes = new List<CatalogAttributeConfig>();
        }

        /// <summary>
        /// Gets or sets the PartType name
        /// </summary>
        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the Attribute collection
        /// </summary>
        [XmlArrayItem("Attribute")]
        public List<CatalogAttributeConfig> Attributes { get; set; }
    }

    /// <summary>
    /// Connection Point Configuration
    /// </summary>
    public class CatalogConnectionPointConfig
    {
        /// <summary>
        /// Initializes a new instance of the CatalogConnectionPointConfig class
        /// </summary>
        public CatalogConnectionPointConfig()
        {
            this.Attributes = new List<CatalogAttributeConfig>();
        }
        
        /// <summary>
        /// Gets or sets the Attribute collection
        /// </summary>
        [XmlArrayItem("Attribute")]
        public List<CatalogAttributeConfig> Attributes { get; set; }
    }

    /// <summary>
    /// Catalog Attribute Configuration
    /// </summary>
    public class CatalogAttributeConfig
    {
        /// <summary>
        /// Initializes a new instance of the CatalogAttributeConfig class
        /// </summary>
        public CatalogAttributeConfig()
        {
             // An attribute with no IsVisible in the XML stays visible, because the serializer
             // only sets values it finds.
             this.IsVisible = true;
        }

        /// <summary>
        /// Gets or sets the Attribute name
        /// </summary>
        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether Attribute is visible
        /// </summary>
        [XmlAttribute]
        public bool IsVisible { get; set; }
    }

    /// <summary>
    /// Is for the xml file of Catalog database configuration file
    /// CatalogDBConfig.xml
    /// </summary>
    [Serializable]
    [XmlRoot("CatalogDBConfig")]
    [SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1649:FileMustBeginWithNCharacterFileNameHeader", Justification = "For multi class in a file")]
    public class CatalogConfiguration
    {
        /// <summary>
        /// Initializes a new instance of the CatalogConfiguration class
        /// </summary>
        public CatalogConfiguration()
        {
            // Without XmlArrayItem, each entry is written under its type name PartTypeItem inside
            // a PartTypeItems element.
            this.PartTypeItems = new List<PartTypeItem>();
        }

        /// <summary>
        /// Gets or sets the part type items.
        /// </summary>
        public List<PartTypeItem> PartTypeItems { get; set; }
    }

    /// <summary>
    /// Is for the xml file of  Catalog database configuration file
    /// CatalogDBConfig.xml
    /// </summary>
    public class PartTypeItem
    {
        /// <summary>
        /// Initializes a new instance of the PartTypeItem class
        /// </summary>
        public PartTypeItem()
        {
        }

        /// <summary>
        /// Gets or sets the Industry name
        /// </summary>
        [XmlAttribute]
        public string Industry { get; set; }

        /// <summary>
        /// Gets or sets the Part type name
        /// </summary>
        [XmlAttribute]
        public string PartType { get; set; }

        /// <summary>
        /// Gets or sets the count of Connect points
        /// </summary>
        [XmlAttribute]
        public int ConnectionPointCount { get; set; }
    }
}
