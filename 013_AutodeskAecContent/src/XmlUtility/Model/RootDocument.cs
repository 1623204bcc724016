/*
 * Top-level object handed to XmlUtility for serialization. It carries a vendor string and the list
 * of parts.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Autodesk.Aec.Content.XmlUtility.Model
{
    /// <summary>
    /// RootDocument class
    /// </summary>
    [Serializable]
    public class RootDocument
    {
        public RootDocument()
        {
            this.Parts = new List<Part>();
        }

        /// <summary>
        /// Stores the caller's list reference as given, so a null argument leaves Parts null,
        /// unlike the parameterless constructor.
        /// </summary>
        public RootDocument(string vendor, List<Part> parts)
        {
            this.Parts = parts;
            this.Vendor = vendor;
        }
        public string Vendor { get; set; }

        /// <summary>
        /// Part list
        /// </summary>
        public List<Part> Parts { get; set; }
    }
}
