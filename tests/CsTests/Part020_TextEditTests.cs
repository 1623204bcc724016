/*
 * Checks the text-edit helpers. It covers name checks and numbered symbol URIs, and the bold-off
 * code added to plain MText. It also covers MText becoming annotation features in a new class with
 * its own map layer, the refusal on a read-only data store, and a block becoming a symbol
 * definition. Entities go into the working database's current space through Append, and feature
 * sources are registered with the resource service before the helper under test runs.
 */
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.TextEdit.UI;
using Autodesk.Gis.ObjectModels.SymbolDefinition;
using OSGeo.MapGuide;
using Xunit;
using MapUtils = Autodesk.Gis.Map.TextEdit.UI.Utils;

namespace CsTests
{
    public class Part020_TextEditTests
    {
        private static ObjectId Append(Entity e)
        {
            var db = HostApplicationServices.WorkingDatabase;
            var space = (BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForWrite);
            return space.AppendEntity(e);
        }

        [Fact]
        public void NamesWithReservedCharactersAreRefusedAndSymbolUrisCountOn()
        {
            Assert.True(MapUtils.IsNameValidated("Tree 1"));
            Assert.False(MapUtils.IsNameValidated("Tree:1"));
            // The name "a&b" does not appear in the URI; "Symbol" takes its place, and numbering
            // starts at 1.
            Assert.Equal("Library://Symbol_1.SymbolDefinition", MapUtils.GenerateSymbolUri("a&b"));
            // Once Oak_1 exists as a resource, the next URI generated for Oak moves on to 2.
            Util.ResourceService.SetResource(new MgResourceIdentifier("Library://Oak_1.SymbolDefinition"), new MgByteReader("<x/>", "text/xml"), null);
            Assert.Equal("Library://Oak_2.SymbolDefinition", MapUtils.GenerateSymbolUri("Oak"));
        }

        [Fact]
        public void BoldOffGoesBeforeTheFirstLineBreakOfPlainMText()
        {
            var twoLines = new MText { Contents = @"Title\PValue" };
            twoLines.UpdateMTextWithBoldOffSpecifier();
            // The bold-off code goes just before the first \P. Text that already starts with a
            // formatting code, or that has no \P, is left unchanged.
            Assert.Equal(@"Title\f|b0;\PValue", twoLines.Contents);
            var formatted = new MText { Contents = @"\f|b1;Title\PValue" };
            formatted.UpdateMTextWithBoldOffSpecifier();
            Assert.Equal(@"\f|b1;Title\PValue", formatted.Contents);
            var oneLine = new MText { Contents = "Title" };
            oneLine.UpdateMTextWithBoldOffSpecifier();
            Assert.Equal("Title", oneLine.Contents);
        }

        [Fact]
        public void MTextBecomesAnnotationFeaturesOfANewClassAndTextLayer()
        {
            var fs = "Library://Roads/Roads.FeatureSource";
            OSGeo.FDO.ClientServices.DataStores.Create("OSGeo.SHP", "Roads", "", "");
            Util.ResourceService.SetResource(new MgResourceIdentifier(fs), new MgByteReader("<FeatureSource><Provider>OSGeo.SHP</Provider></FeatureSource>", "text/xml"), null);
            // A class named Annotation already exists in the schema, so the helper must pick
            // another name and return it through the ref argument.
            var existing = new MgFeatureSchema("Default", "");
            existing.GetClasses().Add(new MgClassDefinition { Name = "Annotation" });
            Util.FeatureService.ApplySchema(new MgResourceIdentifier(fs), existing);
            var id = Append(new MText { Contents = @"Main St\PNorth", Location = new Point3d(10, 20, 0), TextHeight = 3 });

            string cls = "Annotation";
            bool readOnly = false;
            // The populate callback gets the feature source id and the schema name and inserts the
            // converted MText. The second callback runs only when the store is read-only.
            MapUtils.CreateAnnotationLayer(fs, "Default", ref cls, (res, schema) =>
            {
                var commands = new MgFeatureCommandCollection();
                commands.Add(new MgInsertFeatures(schema + ":" + cls, SelectionSet.FromObjectIds(new[] { id }).ConvertMTextToAnnotation()));
                Util.FeatureService.UpdateFeatures(res, commands, true);
            }, () => readOnly = true);

            Assert.False(readOnly);
            Assert.Equal("Annotation1", cls);
            var row = Util.FeatureService.Features(new MgResourceIdentifier(fs), "Default:Annotation1").Single();
            // The stored text keeps the bold-off code that the conversion adds before the line
            // break.
            Assert.Equal(@"Main St\f|b0;\PNorth", row.GetItem("TextString").Value);
            Assert.Equal("POINT (10 20)", row.GetItem("Geometry").Value);
            // The first inserted feature gets id 1, and the new class declares FeatId as Int32.
            Assert.Equal(1L, row.GetItem("FeatId").Value);
            Assert.Equal(MgPropertyType.Int32, ((MgDataPropertyDefinition)Util.FeatureService.GetClassDefinition(new MgResourceIdentifier(fs), "Default", "Annotation1").GetProperties().GetItem("FeatId")).DataType);
            Assert.True(AcMapMap.GetCurrentMap().GetLayers().Contains("Annotation1"));
        }

        [Fact]
        public void AReadOnlyDataStoreGetsNoAnnotation()
        {
            var fs = "Library://Locked/Locked.FeatureSource";
            // The ReadOnly parameter set to TRUE makes the helper call the refusal callback and
            // skip the populate callback.
            Util.ResourceService.SetResource(new MgResourceIdentifier(fs), new MgByteReader(
                "<FeatureSource><Provider>OSGeo.SDF</Provider><Parameter><Name>ReadOnly</Name><Value>TRUE</Value></Parameter></FeatureSource>", "text/xml"), null);
            string cls = "Annotation";
            bool refused = false, populated = false;
            MapUtils.CreateAnnotationLayer(fs, "Default", ref cls, (r, s) => populated = true, () => refused = true);
            Assert.True(refused);
            Assert.False(populated);
        }

        [Fact]
        public void AnEditedBlockBecomesTheSymbolDefinition()
        {
            var db = HostApplicationServices.WorkingDatabase;
            var blocks = (BlockTable)db.BlockTableId.GetObject(OpenMode.ForWrite);
            var block = (BlockTableRecord)blocks.Add(new BlockTableRecord { Name = "Hydrant" }).GetObject(OpenMode.ForWrite);
            block.AppendEntity(new Line(new Point3d(0, 0, 0), new Point3d(2, 0, 0)));
            var info = new Autodesk.Gis.Map.Utils.SymbolInfo();
            // Reset runs before the fields are set.
            info.Reset();
            info.Name = "Fire hydrant";
            info.BlockName = "Hydrant";
            info.IsTextHeightScalable = false;
            // The symbol resource is named from the display name plus _1. The block's single line
            // from (0,0) to (2,0) becomes the path "M 0,0 L 2,0".
            MapUtils.ConvertBlockToSymbol(info);
            var symbol = new SimpleSymbolDefinition(Util.ResourceService.GetResourceContent(new MgResourceIdentifier("Library://Fire hydrant_1.SymbolDefinition")).ToString());
            Assert.Equal("Fire hydrant", symbol.Name);
            Assert.Equal(new[] { "M 0,0 L 2,0" }, symbol.Paths);
            Assert.False(symbol.IsTextHeightScalable);
        }
    }
}
