using System.IO;
using System.Xml;
using System.Xml.Serialization;
using Autodesk.Gis.Map.Survey.ImportExport.LandXml;

namespace Autodesk.Gis.Map.Survey.ImportExport.Data.LandXML
{
    /// <summary>
    /// Reads LandXML files.
    /// </summary>
    internal static class SvLandXmlIo
    {
        private const string LandXmlNamespace = "http://www.landxml.org";

        /// <summary>
        /// Reads the header of a LandXML file: the root's date, time and version, and its Project,
        /// CoordinateSystem and Units elements. Everything else in the file is skipped.
        /// </summary>
        public static LandXMLInfo GetLandXMLInfo(string fileName)
        {
            using (var reader = new LandXmlReader(fileName))
            {
                return (LandXMLInfo)new XmlSerializer(typeof(LandXMLInfo)).Deserialize(reader);
            }
        }

        /// <summary>
        /// LandXML files name their schema version in the namespace
        /// (http://www.landxml.org/schema/LandXML-1.2, ...); the header classes use the base
        /// namespace, so every version's namespace is read as the base one.
        /// </summary>
        private class LandXmlReader : XmlTextReader
        {
            public LandXmlReader(string fileName)
                : base(fileName)
            {
                DtdProcessing = DtdProcessing.Ignore;
                XmlResolver = null;
            }

            public override string NamespaceURI
            {
                get
                {
                    string ns = base.NamespaceURI;
                    return ns.StartsWith(LandXmlNamespace) ? NameTable.Add(LandXmlNamespace) : ns;
                }
            }
        }
    }
}
