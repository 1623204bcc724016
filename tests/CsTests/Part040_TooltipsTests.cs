/*
 * Tests the tooltip options for a map layer. AddLayer stores a layer definition and a feature
 * source with one calculated property, builds a layer whose class has four properties, and makes
 * it the current map's only layer. TooltipsOptionsContext, given a layer name, offers property,
 * calculation and URL choices from these. WriteDataToLayer stores the choices back into the layer
 * definition, and a fresh context reads them again.
 */
using System.Linq;
using AcMapFeatureEntityTooltipsManager;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using OSGeo.MapGuide;
using Xunit;

namespace CsTests
{
    public class Part040_TooltipsTests
    {
        private const string LayerId = "Library://Parcels/Layers/Lots.LayerDefinition";
        private const string SourceId = "Library://Parcels/Data/Lots.FeatureSource";

        private static AcMapLayer AddLayer(string extendedData)
        {
            Util.ResourceService.SetResource(new MgResourceIdentifier(LayerId), new MgByteReader(
                "<LayerDefinition version=\"2.4.0\"><VectorLayerDefinition><ResourceId>" + SourceId + "</ResourceId><FeatureName>Default:Lots</FeatureName>" +
                "<FeatureNameType>FeatureClass</FeatureNameType><PropertyMapping><Name>Owner</Name><Value>Owner</Value></PropertyMapping><Geometry>Geom</Geometry>" +
                extendedData + "</VectorLayerDefinition></LayerDefinition>", "text/xml"), null);
            // The AreaHa calculated property becomes the single entry of the calculation group.
            Util.ResourceService.SetResource(new MgResourceIdentifier(SourceId), new MgByteReader(
                "<FeatureSource><Provider>OSGeo.SDF</Provider><Extension><Name>Lots</Name><CalculatedProperty><Name>AreaHa</Name><Expression>Area/10000</Expression></CalculatedProperty></Extension></FeatureSource>", "text/xml"), null);
            var layer = new AcMapLayer(new MgResourceIdentifier(LayerId), Util.ResourceService) { Name = "Lots", FeatureSourceId = SourceId, FeatureClassName = "Lots" };
            // The layer's own class definition is filled in place with Owner, a read-only Parcel,
            // a double Area and the Geom geometry.
            var cls = layer.GetClassDefinition();
            cls.SchemaName = "Default"; cls.Name = "Lots";
            cls.GetProperties().Add(new MgDataPropertyDefinition("Owner"));
            cls.GetProperties().Add(new MgDataPropertyDefinition("Parcel") { ReadOnly = true });
            cls.GetProperties().Add(new MgDataPropertyDefinition("Area") { DataType = MgPropertyType.Double });
            cls.GetProperties().Add(new MgGeometricPropertyDefinition("Geom"));
            var layers = AcMapMap.GetCurrentMap().GetLayers();
            // Clearing first makes this the only layer the context can find by the name "Lots".
            layers.Clear();
            layers.Add(layer);
            return layer;
        }

        [Fact]
        public void ReadsTheLayersTooltipSettingsAndWritesThemBack()
        {
            var layer = AddLayer("<ExtendedData1><IsDefault>False</IsDefault></ExtendedData1>");
            var context = new TooltipsOptionsContext("Lots");
            // The geometry property is left out, and the rest keep their class order.
            Assert.Equal(new[] { "Owner", "Parcel", "Area" }, context.PropertyGroup.Select(c => c.Text));
            // Only Owner is checked, matching the single PropertyMapping in the stored definition.
            Assert.Equal(new[] { true, false, false }, context.PropertyGroup.Select(c => c.IsChecked));
            Assert.Equal("AreaHa", context.CalculationGroup.Single().Text);
            // The URL list puts Owner and Parcel between "<None>" and "<Expression...>"; Area is
            // not offered.
            Assert.Equal(new[] { "<None>", "Owner", "Parcel", "<Expression...>" }, context.UrlSelectionList);
            // The override list holds Owner but not the read-only Parcel.
            Assert.Equal(new[] { "<None>", "Owner" }, context.UrlOverrideList);
            Assert.False(context.IsUrlDisplay);

            context.PropertyGroup[2].IsChecked = true;
            context.CalculationGroup[0].IsChecked = true;
            context.SelectedUrl = "Parcel";
            context.IsUrlDisplay = true;
            // Writes mappings for the checked properties, the chosen calculation and the URL
            // settings into the stored definition.
            context.WriteDataToLayer();

            string written = Util.ResourceService.GetResourceContent(new MgResourceIdentifier(LayerId)).ToString();
            Assert.Contains("<PropertyMapping><Name>Owner</Name><Value>Owner</Value></PropertyMapping><PropertyMapping><Name>Area</Name>", written);
            Assert.Contains("<Name>AreaHa</Name>", written);
            Assert.Contains("<UrlData><Content>Parcel</Content><Description></Description>", written);
            Assert.Contains("<ShowUrl></ShowUrl>", written);
            // The write refreshes the layer once.
            Assert.Equal(1, layer.RefreshCount);
            var reread = new TooltipsOptionsContext("Lots");
            // A context built from the rewritten definition reads back the URL settings that were
            // just written.
            Assert.True(reread.IsUrlDisplay);
            Assert.Equal("Parcel", reread.SelectedUrl);
        }

        [Fact]
        public void ADefaultLayerChecksItsFirstThreePropertiesAndAnUnknownLayerNothing()
        {
            AddLayer("");
            // Overwriting the definition with one that has no mappings or extended data makes the
            // layer a default one.
            Util.ResourceService.SetResource(new MgResourceIdentifier(LayerId), new MgByteReader(
                "<LayerDefinition><VectorLayerDefinition><ResourceId>" + SourceId + "</ResourceId></VectorLayerDefinition></LayerDefinition>", "text/xml"), null);
            var context = new TooltipsOptionsContext("Lots");
            Assert.Equal(new[] { true, true, true }, context.PropertyGroup.Select(c => c.IsChecked));
            // A name with no layer in the map gives an empty property group.
            Assert.Empty(new TooltipsOptionsContext("Roads").PropertyGroup);
        }
    }
}
