/*
 * Reads every feature of two layers of the current map, overlays their geometries with
 * NetTopologySuite and writes the resulting pieces into an SDF feature source, as a workflow
 * activity. SubExecute checks its parameters and loads both layers into Feature objects through
 * Read. It then stores a feature source definition that points at the output file, applies a
 * schema built from both layers' data properties, and inserts the rows that Feature.Overlay
 * returns. Each Feature keeps its well-known text and its parsed shape in step through its
 * Geometry setter. AddOverlayLayerActivity appends an AddOverlayLayer activity whose ResourceId is
 * bound to OutputResourceId, which SubExecute sets as its last step, and OverlayWizard fills the
 * parameters from a dialog.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Workflow.ComponentModel;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO;
using OSGeo.MapGuide;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities.GeometryEditor
{
    /// <summary>
    /// Chooses which pieces Feature.Overlay returns; OverlayTypeProperty registers Intersect as the
    /// default.
    /// </summary>
    public enum OverlayType
    {
        Intersect,
        Identity,
        Union,
        Erase
    }

    /// <summary>
    /// Overlays the features of an input layer with those of an overlay layer of the current map and
    /// writes the result to an SDF file: the intersection of each input/overlay pair that meets, with
    /// the attributes of both (Intersect); Identity also keeps the parts of the input features outside
    /// the overlay layer, Union also the parts of the overlay features outside the input layer, Erase
    /// keeps only the parts of the input features outside the overlay layer.
    /// </summary>
    [Description("Overlays two layers")]
    [ToolboxItem(typeof(ActivityToolboxItemForOverlay))]
    public class Overlay : MapSequence
    {
        /// <summary>
        /// Schema and class joined by a colon. SubExecute uses the whole string as the class name
        /// and as the insert target, while AddOverlayLayer splits it at the colon into the schema
        /// and class names it passes to GetClassDefinition.
        /// </summary>
        public const string OutputClass = "Default:Overlay";

        /// <summary>
        /// The parameters live in workflow dependency properties so other activities can bind to
        /// them, as AddOverlayLayerActivity binds to OutputResourceId.
        /// </summary>
        public static DependencyProperty InputLayerProperty = DependencyProperty.Register("InputLayer", typeof(string), typeof(Overlay));
        public static DependencyProperty OverlayLayerProperty = DependencyProperty.Register("OverlayLayer", typeof(string), typeof(Overlay));
        public static DependencyProperty OverlayTypeProperty = DependencyProperty.Register("OverlayType", typeof(OverlayType), typeof(Overlay), new PropertyMetadata(OverlayType.Intersect));
        public static DependencyProperty OutputFileProperty = DependencyProperty.Register("OutputFile", typeof(string), typeof(Overlay));
        public static DependencyProperty OutputResourceIdProperty = DependencyProperty.Register("OutputResourceId", typeof(string), typeof(Overlay));

        public Overlay()
        {
            CanModifyActivities = true;
            Name = "Overlay";
            CanModifyActivities = false;
            DisplayName = LocalizedStrings.GetString("Overlay");
        }

        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string InputLayer
        {
            get { return (string)GetValue(InputLayerProperty); }
            set { SetValue(InputLayerProperty, value); }
        }

        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string OverlayLayer
        {
            get { return (string)GetValue(OverlayLayerProperty); }
            set { SetValue(OverlayLayerProperty, value); }
        }

        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public OverlayType OverlayType
        {
            get { return (OverlayType)GetValue(OverlayTypeProperty); }
            set { SetValue(OverlayTypeProperty, value); }
        }

        [MapCategory("Required Input Parameters")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string OutputFile
        {
            get { return (string)GetValue(OutputFileProperty); }
            set { SetValue(OutputFileProperty, value); }
        }

        [MapCategory("OutputParameters")]
        [BindingRules(typeof(string), "Connection ID")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string OutputResourceId
        {
            get { return (string)GetValue(OutputResourceIdProperty); }
            set { SetValue(OutputResourceIdProperty, value); }
        }

        /// <summary>
        /// InputLayer, OverlayLayer and OutputFile are declared required, each with the same
        /// message SubExecute throws when that value is missing at run time.
        /// </summary>
        protected override void InitializeValidation()
        {
            ActivityValidationItems items = new ActivityValidationItems();
            items.Items.Add(new ActivityValidationItem("InputLayer", typeof(string), LocalizedStrings.GetString("OverlayInputNotSet")));
            items.Items.Add(new ActivityValidationItem("OverlayLayer", typeof(string), LocalizedStrings.GetString("OverlayInputNotSet")));
            items.Items.Add(new ActivityValidationItem("OutputFile", typeof(string), LocalizedStrings.GetString("OverlayOutputNotSet")));
            validationInfo.RequiredProperties.Add(items);
            base.InitializeValidation();
        }

        public override bool IsInputEditorSupported()
        {
            return true;
        }

        /// <summary>
        /// The wizard writes its values straight into this activity's properties.
        /// </summary>
        public override IInputEditor GetInputEditor()
        {
            return new OverlayWizard(this);
        }

        /// <summary>Adds, after the overlay, the activity that shows its output as a layer of the current map.</summary>
        public void AddOverlayLayerActivity(MapSequentialWorkflow workflow)
        {
            AddOverlayLayer add = new AddOverlayLayer();
            // The layer is named after the output file; for example, an output of parcels.sdf
            // gives the layer name "parcels".
            add.LayerName = Path.GetFileNameWithoutExtension(OutputFile);
            // The bind names this activity by its current Name, so renaming the activity after
            // this call leaves the bind pointing at the old name.
            add.SetBinding(AddOverlayLayer.ResourceIdProperty, new ActivityBind(Name, OutputResourceIdProperty.Name));
            workflow.Activities.Add(add);
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            // These checks repeat the validation so that an unset parameter stops the run before
            // any file or resource is touched.
            if (string.IsNullOrEmpty(InputLayer) || string.IsNullOrEmpty(OverlayLayer))
                throw new ApplicationException(LocalizedStrings.GetString("OverlayInputNotSet"));
            if (string.IsNullOrEmpty(OutputFile))
                throw new ApplicationException(LocalizedStrings.GetString("OverlayOutputNotSet"));
            MgLayerCollection layers = AcMapMap.GetCurrentMap().GetLayers();
            // Both layers are looked up by name in the current map, and a name that isn't a layer
            // there stops the run.
            if (!layers.Contains(InputLayer) || !layers.Contains(OverlayLayer))
                throw new ApplicationException(LocalizedStrings.GetString("LayerNotExist"));
            MgLayerBase input = layers.GetItem(InputLayer), overlay = layers.GetItem(OverlayLayer);
            // Both layers are read wholly into memory before any output is written, because every
            // input feature is compared with every overlay feature.
            List<Feature> inputs = Read(input), overlays = Read(overlay);

            MgResourceIdentifier outputId = new MgResourceIdentifier(Util.ToResourceId(new FileInfo(OutputFile)));
            // A missing output file is created empty so that the SDF definition has a file to
            // point at; an existing file is left as it is.
            if (!File.Exists(OutputFile))
                File.WriteAllBytes(OutputFile, new byte[0]);
            // The resource content is a feature source definition for the OSGeo.SDF provider whose
            // File parameter is the output path, stored under the identifier derived from that
            // path.
            string definition = Util.CreateFeatureSourceDefinition("OSGeo.SDF", new[] { "File", OutputFile });
            byte[] data = Util.StringToBytes(definition);
            Util.ResourceService.SetResource(outputId, new MgByteSource(data, data.Length).GetReader(), null);

            MgFeatureSchema schema = new MgFeatureSchema("Default", "");
            MgClassDefinition cls = new MgClassDefinition(OutputClass) { DefaultGeometryPropertyName = "Geometry" };
            MgDataPropertyDefinition id = new MgDataPropertyDefinition("FeatId") { DataType = MgPropertyType.Int64 };
            id.SetAutoGeneration(true);
            cls.GetProperties().Add(id);
            cls.GetIdentityProperties().Add(id);
            // One data property is added per source attribute, named layer_property as Read names
            // the attribute keys; for example, property Owner of layer Parcels becomes
            // Parcels_Owner. Row uses those keys as property names, so both sides must keep the
            // same naming.
            foreach (string name in AttributeNames(input).Concat(AttributeNames(overlay)))
                cls.GetProperties().Add(new MgDataPropertyDefinition(name));
            // This takes the same name as DefaultGeometryPropertyName and as the geometry property
            // that Row writes.
            cls.GetProperties().Add(new MgGeometricPropertyDefinition("Geometry"));
            schema.GetClasses().Add(cls);
            Util.FeatureService.ApplySchema(outputId, schema);

            MgBatchPropertyCollection rows = new MgBatchPropertyCollection();
            foreach (Feature f in Feature.Overlay(inputs, overlays, OverlayType))
                rows.Add(Row(f));
            // With no pieces nothing is inserted, but the schema stays applied and
            // OutputResourceId is still set, so a following AddOverlayLayer still gets a source,
            // though an empty one.
            if (rows.Count > 0)
            {
                MgFeatureCommandCollection commands = new MgFeatureCommandCollection();
                commands.Add(new MgInsertFeatures(OutputClass, rows));
                Util.FeatureService.UpdateFeatures(outputId, commands, false);
            }
            // Set last so that activities bound to it see the identifier only once the source is
            // written.
            OutputResourceId = outputId.ToString();
            WriteTrace(rows.Count + " features written to " + OutputFile);
        }

        /// <summary>
        /// Only data properties are taken, so geometry and other kinds of property get no attribute
        /// column; the order follows the layer's class definition.
        /// </summary>
        private static IEnumerable<string> AttributeNames(MgLayerBase layer)
        {
            return layer.GetClassDefinition().GetProperties().OfType<MgDataPropertyDefinition>().Select(p => layer.Name + "_" + p.Name);
        }

        private static MgPropertyCollection Row(Feature feature)
        {
            // Every attribute is written as a string property whatever its source type, since Read
            // takes each value as a string. Attributes that were null in the source have no key
            // and are left out of the row.
            MgPropertyCollection row = new MgPropertyCollection();
            foreach (KeyValuePair<string, string> a in feature.Attributes)
                row.Add(new MgStringProperty(a.Key, a.Value));
            // The geometry is handed over as well-known text, under the name that the schema's
            // geometric property has.
            row.Add(new MgGeometryProperty("Geometry", new MgByteReader(feature.Geometry, "text/plain")));
            return row;
        }

        /// <summary>The features of the layer's class: their attributes (named layer_property) and geometry text.</summary>
        private static List<Feature> Read(MgLayerBase layer)
        {
            List<Feature> features = new List<Feature>();
            MgClassDefinition cls = layer.GetClassDefinition();
            // The query options set no filter, so every feature of the layer's class is read.
            MgFeatureReader reader = Util.FeatureService.SelectFeatures(new MgResourceIdentifier(layer.GetFeatureSourceId()), layer.GetFeatureClassName(), new MgFeatureQueryOptions());
            // When the class names no default geometry, any geometric property is taken, and the
            // last non-null one read wins.
            string geometry = cls.GetDefaultGeometryPropertyName();
            while (reader.ReadNext())
            {
                Feature f = new Feature();
                foreach (MgPropertyDefinition p in cls.GetProperties())
                {
                    // Null values are skipped: a null attribute gets no key, and a null geometry
                    // leaves the feature's shape empty.
                    if (reader.IsNull(p.Name)) continue;
                    if (p is MgDataPropertyDefinition) f.Attributes[layer.Name + "_" + p.Name] = reader.GetString(p.Name);
                    else if (p.Name == geometry || (string.IsNullOrEmpty(geometry) && p is MgGeometricPropertyDefinition)) f.Geometry = reader.GetString(p.Name);
                }
                // Features without geometry are kept, but their empty shape gives empty
                // intersections and differences, so Feature.Overlay drops them.
                features.Add(f);
            }
            reader.Close();
            return features;
        }
    }

    /// <summary>A feature of an overlay: its attributes (named layer_property) and its geometry as well-known text.</summary>
    internal class Feature
    {
        /// <summary>
        /// Keys are layer_property names, which stay unique across the two layers as long as the
        /// layers' names differ.
        /// </summary>
        public readonly Dictionary<string, string> Attributes = new Dictionary<string, string>();
        /// <summary>
        /// The geometry text and the parsed shape are kept in step only through the Geometry
        /// setter. The empty collection lets a feature without geometry take part in overlays as an
        /// empty shape.
        /// </summary>
        private string geometry = "";
        private Geometry shape = GeometryCollection.Empty;

        public Feature() { }

        private Feature(Geometry shape, params Feature[] sources)
        {
            // The sources' attributes are merged in order, and a later source's value replaces an
            // earlier one with the same key. Setting Geometry from the shape's text reparses it
            // into the shape.
            foreach (Feature f in sources)
                foreach (KeyValuePair<string, string> a in f.Attributes) Attributes[a.Key] = a.Value;
            Geometry = shape.AsText();
        }

        public string Geometry
        {
            get { return geometry; }
            // Null is stored as an empty string, which maps to an empty shape; any other text is
            // parsed by WKTReader, which throws on text it can't parse.
            set { geometry = value ?? ""; shape = geometry == "" ? GeometryCollection.Empty : new WKTReader().Read(geometry); }
        }

        /// <summary>
        /// The features an overlay of the given type gives: the intersection of each input/overlay pair
        /// that meets, with the attributes of both (not for Erase); Identity and Erase add each input's part
        /// outside every overlay feature, Union also each overlay feature's part outside every input.
        /// </summary>
        internal static List<Feature> Overlay(List<Feature> inputs, List<Feature> overlays, OverlayType type)
        {
            // Results come in this order: the pair intersections, input by input, then the inputs'
            // outside parts, then, for Union only, the overlay features' outside parts.
            List<Feature> result = new List<Feature>();
            // Every input/overlay pair is intersected with no spatial index, so the work grows
            // with the product of the two feature counts.
            if (type != OverlayType.Erase)
                foreach (Feature i in inputs)
                    foreach (Feature o in overlays)
                    {
                        Geometry shared = i.shape.Intersection(o.shape);
                        // The intersection must have the lower dimension of the pair. A polygon
                        // (2) crossed by a line (1) gives a line, which is kept at dimension 1.
                        // Two polygons sharing only an edge also give a line, but 2 is required,
                        // so they are dropped.
                        if (Meets(shared, (Dimension)Math.Min((int)i.shape.Dimension, (int)o.shape.Dimension))) result.Add(new Feature(shared, i, o));
                    }
            // Identity, Union and Erase all add each input's part outside every overlay feature.
            if (type != OverlayType.Intersect) result.AddRange(Outside(inputs, overlays));
            if (type == OverlayType.Union) result.AddRange(Outside(overlays, inputs));
            return result;
        }

        /// <summary>Each feature's part outside all the others, where it is left.</summary>
        private static IEnumerable<Feature> Outside(List<Feature> features, List<Feature> others)
        {
            foreach (Feature f in features)
            {
                // Each other shape is subtracted from the feature's shape in turn. For example, a
                // square whose left and right halves are covered by two overlay squares ends empty
                // and yields nothing.
                Geometry rest = others.Aggregate(f.shape, (g, o) => g.Difference(o.shape));
                // The piece carries only this feature's attributes, so the other layer's columns
                // stay absent from its row.
                if (Meets(rest, f.shape.Dimension)) yield return new Feature(rest, f);
            }
        }

        /// <summary>True where a result is not empty and has the dimension of its sources (polygons that only touch give a line: they don't meet).</summary>
        private static bool Meets(Geometry result, Dimension dimension)
        {
            return !result.IsEmpty && result.Dimension == dimension;
        }
    }

    /// <summary>Adds the layer of a feature source's overlay output to the current map.</summary>
    public class AddOverlayLayer : MapSequence
    {
        /// <summary>
        /// AddOverlayLayerActivity binds this to the Overlay's OutputResourceId.
        /// </summary>
        public static DependencyProperty ResourceIdProperty = DependencyProperty.Register("ResourceId", typeof(string), typeof(AddOverlayLayer));

        public AddOverlayLayer()
        {
            CanModifyActivities = true;
            Name = "AddOverlayLayer";
            CanModifyActivities = false;
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string ResourceId
        {
            get { return (string)GetValue(ResourceIdProperty); }
            set { SetValue(ResourceIdProperty, value); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string LayerName { get; set; }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            MgResourceIdentifier id = new MgResourceIdentifier(ResourceId);
            // "Default:Overlay" splits into "Default" and "Overlay", the schema and class names
            // that GetClassDefinition takes.
            string[] name = Overlay.OutputClass.Split(':');
            AcMapLayer layer = new AcMapLayer(null, Util.ResourceService);
            layer.FeatureSourceId = ResourceId;
            layer.FeatureClassName = Overlay.OutputClass;
            layer.ClassDefinition = Util.FeatureService.GetClassDefinition(id, name[0], name[1]);
            MgLayerCollection layers = AcMapMap.GetCurrentMap().GetLayers();
            // Without a LayerName, the name part of the resource identifier is used.
            string layerName = string.IsNullOrEmpty(LayerName) ? id.GetName() : LayerName;
            // A taken name gets the first free number appended: if "parcels" and "parcels1" exist,
            // the layer becomes "parcels2".
            int n = 1;
            layer.Name = layerName;
            while (layers.Contains(layer.Name)) layer.Name = layerName + (n++);
            // The map is changed under a lock of the active document, as AutoCAD requires for
            // changes made outside a command's own context.
            using (AcadApp.DocumentManager.MdiActiveDocument.LockDocument())
            {
                AcMapMap.GetCurrentMap().AddLayer(layer);
            }
            WriteTrace("Added layer " + layer.Name);
        }
    }

    /// <summary>
    /// The class is serializable and has a serialization constructor because toolbox items are
    /// serialized. The toolbox name is set only when the item is built from the type.
    /// WorkflowHost.ToolboxActivities offers Overlay because it carries this toolbox item
    /// attribute.
    /// </summary>
    [Serializable]
    public class ActivityToolboxItemForOverlay : System.Workflow.ComponentModel.Design.ActivityToolboxItem
    {
        public ActivityToolboxItemForOverlay(Type type) : base(type) { DisplayName = LocalizedStrings.GetString("Overlay"); }
        public ActivityToolboxItemForOverlay(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
    }

    /// <summary>The overlay wizard: the two layers of the current map, the kind of overlay and the output file.</summary>
    internal class OverlayWizard : IInputEditor
    {
        /// <summary>
        /// The activity being edited; the wizard writes into it only after OK.
        /// </summary>
        private readonly Overlay overlay;

        public OverlayWizard(Overlay overlay)
        {
            this.overlay = overlay;
        }

        public bool ShowEditor(System.Drawing.Point location)
        {
            using (Form form = new Form())
            {
                form.Text = LocalizedStrings.GetString("Overlay");
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.ClientSize = new Size(420, 180);
                ComboBox input = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new System.Drawing.Point(130, 10), Width = 270 };
                ComboBox other = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new System.Drawing.Point(130, 40), Width = 270 };
                // Both lists hold every layer of the current map, and a stored name that is no
                // longer in the map leaves its list without a selection.
                foreach (MgLayerBase layer in AcMapMap.GetCurrentMap().GetLayers()) { input.Items.Add(layer.Name); other.Items.Add(layer.Name); }
                input.SelectedItem = overlay.InputLayer;
                other.SelectedItem = overlay.OverlayLayer;
                ComboBox type = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new System.Drawing.Point(130, 70), Width = 270 };
                foreach (OverlayType t in Enum.GetValues(typeof(OverlayType))) type.Items.Add(t);
                type.SelectedItem = overlay.OverlayType;
                TextBox output = new TextBox { Location = new System.Drawing.Point(130, 100), Width = 235, Text = overlay.OutputFile ?? "" };
                Button browse = new Button { Text = "...", Location = new System.Drawing.Point(370, 99), Width = 30 };
                browse.Click += delegate
                {
                    // The save dialog starts from the path already typed.
                    using (SaveFileDialog dialog = new SaveFileDialog { Filter = LocalizedStrings.GetString("SDFFileFilter"), FileName = output.Text })
                        if (dialog.ShowDialog(form) == DialogResult.OK) output.Text = dialog.FileName;
                };
                string[] labels = { "OverlayInputLayer", "OverlayLayer", "OverlayType", "OverlayOutputFile" };
                // Each label sits 3 pixels below its control's row: labels at 13, 43, 73 and 103
                // against controls at 10, 40, 70 and 100.
                for (int i = 0; i < labels.Length; i++)
                    form.Controls.Add(new Label { Text = LocalizedStrings.GetString(labels[i]), Location = new System.Drawing.Point(10, 13 + 30 * i), Width = 115 });
                form.Controls.AddRange(new Control[] { input, other, type, output, browse });
                Button ok = new Button { Text = LocalizedStrings.GetString("OK"), DialogResult = DialogResult.OK, Location = new System.Drawing.Point(244, 140) };
                Button cancel = new Button { Text = LocalizedStrings.GetString("Cancel"), DialogResult = DialogResult.Cancel, Location = new System.Drawing.Point(325, 140) };
                form.Controls.Add(ok);
                form.Controls.Add(cancel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                // Cancel or close returns false and leaves the activity unchanged.
                if (Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(form) != DialogResult.OK)
                    return false;
                overlay.InputLayer = input.SelectedItem as string;
                overlay.OverlayLayer = other.SelectedItem as string;
                // Falls back to Intersect when no type is selected.
                overlay.OverlayType = type.SelectedItem is OverlayType ? (OverlayType)type.SelectedItem : OverlayType.Intersect;
                overlay.OutputFile = output.Text;
                // The values are written even when one is empty, so a false result after OK still
                // leaves partial settings on the activity.
                return !string.IsNullOrEmpty(overlay.InputLayer) && !string.IsNullOrEmpty(overlay.OverlayLayer) && !string.IsNullOrEmpty(overlay.OutputFile);
            }
        }
    }
}
