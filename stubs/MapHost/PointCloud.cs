// Stand-in for the map host's raster configuration helpers (Autodesk.Gis.Map.Utilities): the
// configuration document of a raster feature source, its spatial contexts and its file items,
// written as XML.
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace Autodesk.Gis.Map.Utilities
{
    public partial class SpatialContextInfo
    {
        private static int count;
        public SpatialContextInfo(string coordinateSystemWkt)
        {
            CoordinateSystemWkt = coordinateSystemWkt;
            Name = "SC_" + (++count);
        }
        public string Name { get; set; }
        public string CoordinateSystemWkt { get; set; }
    }

    public partial class RasterFileItem
    {
        public RasterFileItem(string fileName) { FileName = fileName; }
        public string FileName { get; }
        public string FeatureClassName { get; set; }
        public string SpatialContextAssociation { get; set; }
    }

    public partial class RasterConfigDocument
    {
        private readonly List<RasterFileItem> items = new List<RasterFileItem>();
        public List<SpatialContextInfo> SpatailContexts { get; } = new List<SpatialContextInfo>();
        public void AddOverrideInfo(RasterFileItem item) => items.Add(item);
        public IList<RasterFileItem> Items => items;
        /// <summary>
        /// The XML uses simple element names of its own, unlike the configuration document of the
        /// FDO raster provider, which has data store, schema and schema-mapping sections.
        /// </summary>
        public byte[] ToXML()
        {
            var doc = new XElement("RasterConfiguration",
                SpatailContexts.Select(c => new XElement("SpatialContext", new XAttribute("name", c.Name), new XElement("CoordinateSystem", c.CoordinateSystemWkt))),
                items.Select(i => new XElement("FeatureClass", new XAttribute("name", i.FeatureClassName ?? ""),
                    new XElement("SpatialContext", i.SpatialContextAssociation ?? ""), new XElement("File", i.FileName))));
            return Encoding.UTF8.GetBytes(doc.ToString());
        }
    }
}
