// Stand-ins for the map host pieces the text and symbol tools use: the feature-service helpers and map
// labels (Autodesk.Gis.Map.Platform.Internal), text layers of the current map, symbol definitions
// (Autodesk.Gis.ObjectModels.SymbolDefinition), the block-to-symbol converter
// (Autodesk.Gis.StyleConversion), the symbol library (Autodesk.Spatial.Studio.Fdo). Plain: they hold what is put in and read the drawing as it is.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform.Utils;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Platform.Internal
{
    public static partial class FeatureServiceExtensions
    {
        public const string SDFProvider = "OSGeo.SDF", SqliteProvider = "OSGeo.SQLite", SHPProvider = "OSGeo.SHP", PostgreSQLProvider = "OSGeo.PostgreSQL";

        private static Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource Definition(MgResourceService resources, string featureSource)
            => new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(resources.GetResourceContent(new MgResourceIdentifier(featureSource)).ToString());

        public static string GetProviderName(this MgFeatureService service, MgResourceService resources, string featureSource) => Definition(resources, featureSource).Provider;

        /// <summary>Whether the feature source's connection has its ReadOnly parameter set.</summary>
        public static bool IsFileBasedConnectionReadOnly(this MgFeatureService service, MgResourceService resources, string featureSource)
            => Definition(resources, featureSource).Parameters.TryGetValue("ReadOnly", out var v) && string.Equals(v, "TRUE", StringComparison.OrdinalIgnoreCase);
    }

    /// <summary>A label the map shows for a feature: its text and where it stands.</summary>
    public partial class AcMapLabelInfo
    {
        public AcMapLabelInfo(int layerId, int textId, string text, int textType) { LayerId = layerId; TextId = textId; Text = text; TextType = textType; }
        public int LayerId { get; }
        public int TextId { get; }
        public string Text { get; set; }
        public int TextType { get; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Height { get; set; } = 2.5;
        public double Rotation { get; set; }
        public int GetTextType() => TextType;
        public string GetText() => Text;
        public void SetText(string text) => Text = text;
    }

    public partial class AcMapLabelInfoCollection : IEnumerable<AcMapLabelInfo>
    {
        private readonly List<AcMapLabelInfo> items = new List<AcMapLabelInfo>();
        public int GetCount() => items.Count;
        public AcMapLabelInfo GetItem(int index) => items[index];
        public void Add(AcMapLabelInfo label) => items.Add(label);
        public IEnumerator<AcMapLabelInfo> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public static partial class MapExtensions
    {
        private static readonly List<AcMapLabelInfo> labels = new List<AcMapLabelInfo>();
        /// <summary>Records a label the map shows (the host's renderer does this when it draws labels).</summary>
        public static void AddLabel(AcMapLabelInfo label) => labels.Add(label);
        /// <summary>The labels drawn for the layer at that place of the current map's layer list.</summary>
        public static IEnumerable<AcMapLabelInfo> GetLabelsOfLayer(int layerIndex) => labels.Where(l => l.LayerId == layerIndex).ToList();
        /// <summary>The labels drawn at the given text of the given text layer.</summary>
        public static AcMapLabelInfoCollection GetTextInfoFromLocation(int textLayerId, int textId)
        {
            var result = new AcMapLabelInfoCollection();
            foreach (var l in labels.Where(l => l.LayerId == textLayerId && l.TextId == textId)) result.Add(l);
            return result;
        }
    }
}

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapMap
    {
        /// <summary>Adds a text layer over a class of a feature source; returns the drawing object that displays it.</summary>
        public ObjectId CreateTextLayer(string featureSource, string schema, string featureClass)
        {
            var id = new MgResourceIdentifier(featureSource);
            var layer = new AcMapLayer(new MgResourceIdentifier("Library://" + id.GetName() + "/" + featureClass + ".LayerDefinition"), Util.ResourceService)
            {
                Name = featureClass, FeatureSourceId = featureSource, FeatureClassName = schema + ":" + featureClass,
                ClassDefinition = Util.FeatureService.GetClassDefinition(id, schema, featureClass)
            };
            AddLayer(layer);
            var db = HostApplicationServices.WorkingDatabase;
            var dictionary = (DBDictionary)db.NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite);
            var element = dictionary.SetAt("MAPLAYER_" + featureClass, new Xrecord { Data = new ResultBuffer(new TypedValue((int)DxfCode.Text, layer.Name)) });
            Interop.AcMapDisplayManagementService.SetDMElementOfLayer(layer, element);
            return element;
        }
    }
}

namespace Autodesk.Gis.ObjectModels.SymbolDefinition
{
    public abstract partial class SymbolDefinitionBase
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public abstract string ToXml();
    }

    /// <summary>A simple symbol: its name, description and the paths of its graphics.</summary>
    public partial class SimpleSymbolDefinition : SymbolDefinitionBase
    {
        public SimpleSymbolDefinition() { }
        public SimpleSymbolDefinition(string xml)
        {
            var root = XDocument.Parse(xml).Root;
            Name = (string)root.Element("Name") ?? ""; Description = (string)root.Element("Description") ?? "";
            foreach (var p in root.Element("Graphics")?.Elements("Path") ?? Enumerable.Empty<XElement>()) Paths.Add((string)p.Element("Geometry"));
            IsLineWeightScalable = (string)root.Element("Graphics")?.Element("Path")?.Element("ScaleLineWeight") != "false";
            IsTextHeightScalable = (string)root.Element("Graphics")?.Element("Text")?.Element("HeightScalable") != "false";
        }
        public List<string> Paths { get; } = new List<string>();
        public bool IsLineWeightScalable { get; set; } = true;
        public bool IsTextHeightScalable { get; set; } = true;
        public override string ToXml()
            => new XElement("SimpleSymbolDefinition", new XAttribute("version", "1.0.0"), new XElement("Name", Name), new XElement("Description", Description),
                new XElement("Graphics", Paths.Select(p => new XElement("Path", new XElement("Geometry", p), new XElement("LineColor", "ff000000"), new XElement("ScaleLineWeight", IsLineWeightScalable ? "true" : "false"))),
                    new XElement("Text", new XElement("HeightScalable", IsTextHeightScalable ? "true" : "false"))),
                new XElement("PointUsage", new XElement("Angle", "0")), new XElement("ParameterDefinition")).ToString();
    }
}

namespace Autodesk.Gis.StyleConversion
{
    /// <summary>Turns the blocks of a drawing into simple symbols: each line and polyline becomes a path.</summary>
    public partial class ManagedBlockConverter
    {
        private readonly Database database;
        /// <summary>
        /// The pointer argument is ignored and the converter always reads the working drawing, not
        /// the database the pointer refers to.
        /// </summary>
        public ManagedBlockConverter(IntPtr database) { this.database = HostApplicationServices.WorkingDatabase; }
        /// <summary>The drawing of that file among the open ones.</summary>
        public ManagedBlockConverter(string dwgPath)
        {
            foreach (Autodesk.AutoCAD.ApplicationServices.Document d in Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager)
                if (string.Equals(System.IO.Path.GetFullPath(d.Name), System.IO.Path.GetFullPath(dwgPath), StringComparison.OrdinalIgnoreCase)) database = d.Database;
        }

        private IEnumerable<BlockTableRecord> Blocks()
            => database == null ? Enumerable.Empty<BlockTableRecord>()
             : ((BlockTable)database.BlockTableId.GetObject(OpenMode.ForRead)).Select(i => (BlockTableRecord)i.GetObject(OpenMode.ForRead)).Where(b => !b.IsLayout && !b.IsAnonymous);

        public bool GetBlockNames(List<string> names)
        {
            if (database == null) return false;
            names.AddRange(Blocks().Select(b => b.Name));
            return true;
        }

        public Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase Convert(string blockName, ref double width, ref double height)
        {
            var block = Blocks().First(b => string.Equals(b.Name, blockName, StringComparison.OrdinalIgnoreCase));
            var symbol = new Autodesk.Gis.ObjectModels.SymbolDefinition.SimpleSymbolDefinition { Name = block.Name, Description = block.Comments };
            var extents = new Extents3d();
            foreach (var id in block)
            {
                var points = new List<Autodesk.AutoCAD.Geometry.Point3d>();
                var e = id.GetObject(OpenMode.ForRead);
                if (e is Line l) { points.Add(l.StartPoint); points.Add(l.EndPoint); }
                else if (e is Polyline p) { for (int i = 0; i < p.NumberOfVertices; i++) points.Add(p.GetPoint3dAt(i)); if (p.Closed && points.Count > 0) points.Add(points[0]); }
                if (points.Count < 2) continue;
                if (symbol.Paths.Count == 0) extents = new Extents3d(points[0], points[0]);
                points.ForEach(extents.AddPoint);
                symbol.Paths.Add("M " + string.Join(" L ", points.Select(pt => pt.X.ToString(CultureInfo.InvariantCulture) + "," + pt.Y.ToString(CultureInfo.InvariantCulture))));
            }
            if (symbol.Paths.Count > 0) { width = extents.MaxPoint.X - extents.MinPoint.X; height = extents.MaxPoint.Y - extents.MinPoint.Y; }
            return symbol;
        }
    }
}

namespace Autodesk.Spatial.Studio.Fdo
{
    /// <summary>The symbol library: the symbol definitions of the resource repository.</summary>
    public partial class SymbolManager
    {
        private static readonly SymbolManager instance = new SymbolManager();
        public static SymbolManager GetInstance() => instance;
        public IList<string> GetAllItems() => Util.ResourceService.Resources.Where(r => r.EndsWith(".SymbolDefinition", StringComparison.OrdinalIgnoreCase)).ToList();
    }
}
