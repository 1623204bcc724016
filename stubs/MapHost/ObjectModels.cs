// Stand-in for the map host's resource object models (Autodesk.Gis.ObjectModels): a layer definition
// and a feature source read from their XML documents and written back, keeping what they do not model.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Xml.Linq;

namespace Autodesk.Gis.ObjectModels.LayerDefinition
{
    public partial class NameStringPair
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public partial class NameStringPairCollection : Collection<NameStringPair> { }

    public partial class URLDataType
    {
        public string Content { get; set; }
        public string Description { get; set; }
        public string ContentOverride { get; set; }
        public string DescriptionOverride { get; set; }
    }

    public partial class BaseLayerDefinitionType
    {
        internal BaseLayerDefinitionType(XElement element) { Element = element; }
        internal XElement Element { get; }
        protected string Get(string name) => (string)Element.Element(Element.Name.Namespace + name);
        protected void Set(string name, string value)
        {
            var e = Element.Element(Element.Name.Namespace + name);
            if (value == null) { e?.Remove(); return; }
            if (e == null) Element.Add(e = new XElement(Element.Name.Namespace + name));
            e.Value = value;
        }
        public string ResourceId { get => Get("ResourceId"); set => Set("ResourceId", value); }
        public double Opacity { get => double.TryParse(Get("Opacity"), out var o) ? o : 1; set => Set("Opacity", value.ToString(System.Globalization.CultureInfo.InvariantCulture)); }
        internal virtual void Write() { }
    }

    public partial class VectorLayerDefinition : BaseLayerDefinitionType
    {
        internal VectorLayerDefinition(XElement element) : base(element)
        {
            var ns = element.Name.Namespace;
            foreach (var m in element.Elements(ns + "PropertyMapping"))
                PropertyMappings.Add(new NameStringPair { Name = (string)m.Element(ns + "Name"), Value = (string)m.Element(ns + "Value") });
            var url = element.Element(ns + "UrlData");
            if (url != null)
                UrlData = new URLDataType
                {
                    Content = (string)url.Element(ns + "Content"), Description = (string)url.Element(ns + "Description"),
                    ContentOverride = (string)url.Element(ns + "ContentOverride"), DescriptionOverride = (string)url.Element(ns + "DescriptionOverride")
                };
            ExtendedData1 = element.Element(ns + "ExtendedData1")?.ToString(SaveOptions.DisableFormatting) is string x ? string.Concat(element.Element(ns + "ExtendedData1").Nodes().Select(n => n.ToString(SaveOptions.DisableFormatting))) : "";
        }
        public string FeatureName { get => Get("FeatureName"); set => Set("FeatureName", value); }
        public string Filter { get => Get("Filter"); set => Set("Filter", value); }
        public string ToolTip { get => Get("ToolTip"); set => Set("ToolTip", value); }
        public NameStringPairCollection PropertyMappings { get; } = new NameStringPairCollection();
        public URLDataType UrlData { get; set; }
        /// <summary>The inner content of the ExtendedData1 element.</summary>
        public string ExtendedData1 { get; set; }

        internal override void Write()
        {
            var ns = Element.Name.Namespace;
            var anchor = Element.Element(ns + "FeatureNameType") ?? Element.Element(ns + "FeatureName") ?? Element.Element(ns + "ResourceId");
            Element.Elements(ns + "PropertyMapping").Remove();
            var mappings = PropertyMappings.Select(p => new XElement(ns + "PropertyMapping", new XElement(ns + "Name", p.Name), new XElement(ns + "Value", p.Value))).ToList();
            if (anchor != null) anchor.AddAfterSelf(mappings); else Element.AddFirst(mappings);
            Element.Elements(ns + "UrlData").Remove();
            if (UrlData != null)
            {
                var url = new XElement(ns + "UrlData", new XElement(ns + "Content", UrlData.Content ?? ""), new XElement(ns + "Description", UrlData.Description ?? ""),
                    new XElement(ns + "ContentOverride", UrlData.ContentOverride ?? ""), new XElement(ns + "DescriptionOverride", UrlData.DescriptionOverride ?? ""));
                var before = Element.Element(ns + "ToolTip") ?? Element.Elements().LastOrDefault(e => e.Name.LocalName == "PropertyMapping" || e.Name.LocalName == "Geometry");
                if (before != null) before.AddAfterSelf(url); else Element.Add(url);
            }
            Element.Elements(ns + "ExtendedData1").Remove();
            if (!string.IsNullOrEmpty(ExtendedData1)) Element.Add(XElement.Parse("<ExtendedData1>" + ExtendedData1 + "</ExtendedData1>"));
        }
    }

    public partial class GridLayerDefinition : BaseLayerDefinitionType
    {
        internal GridLayerDefinition(XElement element) : base(element) { }
        public string FeatureName { get => Get("FeatureName"); set => Set("FeatureName", value); }
        public string Geometry { get => Get("Geometry"); set => Set("Geometry", value); }
    }

    public partial class LayerDefinition
    {
        private readonly XDocument document;
        public LayerDefinition(string xml)
        {
            document = XDocument.Parse(xml);
            var e = document.Root.Elements().FirstOrDefault(x => x.Name.LocalName.EndsWith("LayerDefinition"));
            if (e == null) return;
            // A DrawingLayerDefinition or any other kind gets a plain base object here with only
            // resource id and opacity, while the host's model has its own type for drawing layers.
            if (e.Name.LocalName == "VectorLayerDefinition") BaseLayerDefinition = new VectorLayerDefinition(e);
            else if (e.Name.LocalName == "GridLayerDefinition") BaseLayerDefinition = new GridLayerDefinition(e);
            else BaseLayerDefinition = new BaseLayerDefinitionType(e);
        }
        public BaseLayerDefinitionType BaseLayerDefinition { get; set; }
        public string Version => (string)document.Root.Attribute("version");
        public string Serialize(bool indent)
        {
            if (BaseLayerDefinition != null && BaseLayerDefinition.Element.Parent == null) document.Root.Add(BaseLayerDefinition.Element);
            BaseLayerDefinition?.Write();
            return document.Declaration == null ? document.ToString(indent ? SaveOptions.None : SaveOptions.DisableFormatting)
                : document.Declaration + document.ToString(indent ? SaveOptions.None : SaveOptions.DisableFormatting);
        }
    }
}

namespace Autodesk.Gis.ObjectModels.FeatureSource
{
    public partial class CalculatedProperty
    {
        public string Name { get; set; }
        public string Expression { get; set; }
    }

    public partial class Extension
    {
        public string Name { get; set; }
        public string FeatureClass { get; set; }
        public List<CalculatedProperty> CalculatedPropertys { get; } = new List<CalculatedProperty>();
    }

    /// <summary>A feature source definition read from its XML (also where the publish tool reads its provider).</summary>
    public partial class FeatureSource
    {
        public FeatureSource(string xml)
        {
            var root = XDocument.Parse(xml).Root;
            var ns = root.Name.Namespace;
            Provider = ((string)root.Element(ns + "Provider"))?.Trim() ?? "";
            foreach (var p in root.Elements(ns + "Parameter")) Parameters[(string)p.Element(ns + "Name")] = (string)p.Element(ns + "Value");
            // Only each extension's name, feature class and calculated properties are read here,
            // so attribute relates, which the feature source schema also allows, are dropped from
            // the model.
            foreach (var x in root.Elements(ns + "Extension"))
            {
                var ext = new Extension { Name = (string)x.Element(ns + "Name"), FeatureClass = (string)x.Element(ns + "FeatureClass") };
                foreach (var c in x.Elements(ns + "CalculatedProperty"))
                    ext.CalculatedPropertys.Add(new CalculatedProperty { Name = (string)c.Element(ns + "Name"), Expression = (string)c.Element(ns + "Expression") });
                Extensions.Add(ext);
            }
        }
        public string Provider { get; set; } = "";
        public Dictionary<string, string> Parameters { get; set; } = new Dictionary<string, string>();
        public List<Extension> Extensions { get; } = new List<Extension>();
    }
}
