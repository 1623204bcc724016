/*
 * Drives the print-layout commands against a new drawing and checks what they attach or link. Each
 * test adds viewports or block references to the current space and runs a command through Run,
 * which queues the prompt answers as host input and captures what the command writes to the
 * console. At selection prompts a test types an entity's handle string; commands that take an
 * object id get its OldId instead. The later tests call the helpers behind the commands directly:
 * unique map names, name checks, division length on paper, and legend style parsing and import.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.PrintLayout.UI;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Xunit;
using Application = Autodesk.AutoCAD.ApplicationServices.Core.Application;
using PrintLayoutCommands = Autodesk.Gis.Map.PrintLayout.UI.Commands.Commands;

namespace CsTests
{
    /// <summary>
    /// xUnit creates a new instance for each test, so the constructor gives every test its own
    /// document with Layout1 current.
    /// </summary>
    public class Part018_PrintLayoutUITests
    {
        /// <summary>
        /// The drawing created for this test instance; Add, AddBlockReference and Maps all work on
        /// its database.
        /// </summary>
        private readonly Document doc;
        /// <summary>
        /// Some commands are called on this instance, while others, such as MapAssociateVPWithMap,
        /// are static members of the commands class.
        /// </summary>
        private readonly PrintLayoutCommands commands = new PrintLayoutCommands();

        public Part018_PrintLayoutUITests()
        {
            doc = Application.DocumentManager.Add("");
            // Commands that are valid only in paper space need this layout.
            // RefusesAnUnknownMapNameAndOutsidePaperSpace switches to Model to see the refusal.
            LayoutManager.Current.CurrentLayout = "Layout1";
        }

        /// <summary>
        /// Appends to whatever block record is the current space at the moment of the call, opened
        /// for write, and returns the new entity's id.
        /// </summary>
        private ObjectId Add(Entity entity)
        {
            var space = (BlockTableRecord)doc.Database.CurrentSpaceId.GetObject(OpenMode.ForWrite);
            return space.AppendEntity(entity);
        }

        /// <summary>
        /// Centered at (100,75) with width 200 and height 150, the viewport spans 0..200 by 0..150
        /// on the layout.
        /// </summary>
        private ObjectId AddViewport() => Add(new Viewport { Number = 2, CenterPoint = new Point3d(100, 75, 0), Width = 200, Height = 150 });

        private ObjectId AddBlockReference(string name)
        {
            var bt = (BlockTable)doc.Database.BlockTableId.GetObject(OpenMode.ForWrite);
            // An existing block definition is reused by name, so two calls with "Arrow" give two
            // references to one definition.
            // CreatesANorthArrowLinkedToTheViewportAndRefusesASecondOne relies on this.
            var btrId = bt.Has(name) ? bt[name] : bt.Add(new BlockTableRecord { Name = name });
            // The insertion point (210,10) lies just right of the viewport's 0..200 width.
            return Add(new BlockReference(new Point3d(210, 10, 0), btrId));
        }

        /// <summary>
        /// Pick gives the handle string that is answered at selection prompts, and Id gives OldId
        /// for commands that take an id argument.
        /// </summary>
        private static string Pick(ObjectId id) => id.Handle.ToString();
        private static string Id(ObjectId id) => id.OldId.ToString();

        /// <summary>Runs a command with the given prompt answers and returns what it wrote.</summary>
        private static string Run(Action command, params string[] answers)
        {
            // The trailing newline ends the last answer as well, so each answer reaches its prompt
            // as a complete line.
            HostInput.Use(new StringReader(string.Join("\n", answers) + "\n"));
            var output = new StringWriter();
            var saved = Console.Out;
            // Console output is swapped only for the command's run. The finally block puts the
            // previous writer back even if the command throws, so later output is not captured.
            Console.SetOut(output);
            try { command(); }
            finally { Console.SetOut(saved); }
            return output.ToString();
        }

        /// <summary>
        /// Fetched again on every use, always for this test's database.
        /// </summary>
        private AcMapMapManagementService Maps => AcMapMapManagementService.GetInstance(doc.Database);

        [Fact]
        public void AssociatesAViewportWithAMapThenHidesShowsLayersAndDisassociates()
        {
            var vp = AddViewport();
            // Answer order is the map name, then the viewport pick. The default map "Map1" must
            // then be the viewport's associated map.
            Run(PrintLayoutCommands.MapAssociateVPWithMap, "Map1", Pick(vp));
            Assert.Same(Maps.Maps.GetItem("Map1"), AcMapMapViewport.GetInstance(vp).AssociatedMap);

            // A comma-separated answer becomes two hidden layer names, kept in the given order.
            Run(PrintLayoutCommands.MapHideLayersInVP, Pick(vp), "Roads,Parcels");
            Assert.Equal(new[] { "Roads", "Parcels" }, AcMapMapViewport.GetInstance(vp).HiddenLayers);
            Run(PrintLayoutCommands.MapShowAllLayersInVP, Pick(vp));
            Assert.Empty(AcMapMapViewport.GetInstance(vp).HiddenLayers);

            Run(PrintLayoutCommands.MapDisassociateVP, Pick(vp));
            Assert.False(AcMapMapViewport.GetInstance(vp).IsAssociated);
        }

        [Fact]
        public void RefusesAnUnknownMapNameAndOutsidePaperSpace()
        {
            var vp = AddViewport();
            // An unknown name only prints the message. No map-viewport instance exists afterwards,
            // so GetInstance returns null.
            string output = Run(PrintLayoutCommands.MapAssociateVPWithMap, "Nowhere", Pick(vp));
            Assert.Contains("Invalid map name.", output);
            Assert.Null(AcMapMapViewport.GetInstance(vp));

            LayoutManager.Current.CurrentLayout = "Model";
            // Run gets no answers here because the command refuses in Model before it asks for
            // anything.
            Assert.Contains("valid only in paper space", Run(PrintLayoutCommands.MapDisassociateVP));
        }

        [Fact]
        public void SetsTheCurrentMap()
        {
            var other = Maps.CreateNewMap("Survey");
            // A map created by the service is selectable only once it is added to the Maps
            // collection.
            Maps.Maps.Add(other);
            Run(commands.MapSetCurrentMap, "Survey");
            Assert.Same(other, Maps.CurrentMap);
            // A failed selection keeps the map that was current before it, as the next assertion
            // checks.
            Assert.Contains("Invalid map name.", Run(commands.MapSetCurrentMap, "Nowhere"));
            Assert.Same(other, Maps.CurrentMap);
        }

        [Fact]
        public void SetsTheDrawOrderFlagsOfTheCurrentMap()
        {
            // The answer "1" sets a flag and "0" clears it; the two flags are set independently.
            Run(commands.MapClassicDrawOrderTextOnTop, "1");
            Run(commands.MapClassicDrawOrderHatchOnBottom, "1");
            Assert.True(Maps.CurrentMap.IsDrawOrderTextOnTop());
            Assert.True(Maps.CurrentMap.IsDrawOrderHatchOnBottom());
            Run(commands.MapClassicDrawOrderTextOnTop, "0");
            Assert.False(Maps.CurrentMap.IsDrawOrderTextOnTop());
        }

        [Fact]
        public void CreatesANorthArrowLinkedToTheViewportAndRefusesASecondOne()
        {
            var vp = AddViewport();
            var arrow = AddBlockReference("Arrow");
            // The block reference is picked first, then the viewport it is linked to.
            string output = Run(commands.MapCreateNorthArrow, Pick(arrow), Pick(vp));
            Assert.Contains("North arrow created.", output);
            Assert.Equal(vp, AcMapNorthArrow.GetInstance(arrow).LinkedViewport);

            var second = AddBlockReference("Arrow");
            // The viewport already has an arrow, so a second reference of the same block is
            // refused and not made into a north arrow.
            Assert.Contains("already has a linked north arrow", Run(commands.MapCreateNorthArrow, Pick(second), Pick(vp)));
            Assert.False(AcMapNorthArrow.IsNorthArrow(second));
        }

        [Fact]
        public void CreatesAScaleBarPromptingForTheScaleBarsViewport()
        {
            var vp = AddViewport();
            var bar = AddBlockReference("Bar");
            // The command prompts for the viewport with this text, and the prompt shows up in the
            // captured output.
            string output = Run(commands.MapCreateScaleBar, Pick(bar), Pick(vp));
            Assert.Contains("Select a viewport for the Scale bar", output);
            Assert.Equal(vp, AcMapScaleBar.GetInstance(bar).LinkedViewport);
        }

        [Fact]
        public void InsertsANorthArrowBlockOfTheDrawingLinkedToTheViewport()
        {
            var vp = AddViewport();
            AddBlockReference("Arrow");
            // The first answer names the Arrow block already in the drawing and the NorthArrow
            // element type. The next answers are the viewport pick and the insertion point.
            Run(commands.MapInsertPLENoUI, ",Arrow,NorthArrow", Pick(vp), "210,10");
            var space = (BlockTableRecord)doc.Database.CurrentSpaceId.GetObject(OpenMode.ForRead);
            // Single needs exactly one north arrow in the space. The reference added by
            // AddBlockReference is a plain block reference and does not count.
            var inserted = space.Cast<ObjectId>().Single(AcMapNorthArrow.IsNorthArrow);
            Assert.Equal(vp, AcMapNorthArrow.GetInstance(inserted).LinkedViewport);
            Assert.Equal(new Point3d(210, 10, 0), ((BlockReference)inserted.GetObject(OpenMode.ForRead)).Position);
        }

        [Fact]
        public void CreatesALegendTablePlacedByTheUserAndLinkedToTheViewport()
        {
            var vp = AddViewport();
            // The answers are the viewport to link and the point where the user places the table.
            Run(commands.MapCreateLegend, Pick(vp), "220,100");
            var space = (BlockTableRecord)doc.Database.CurrentSpaceId.GetObject(OpenMode.ForRead);
            var legendId = space.Cast<ObjectId>().Single(AcMapLegend.IsLegend);
            var table = (Table)legendId.GetObject(OpenMode.ForRead);
            Assert.True(table.Visible);
            Assert.Equal(new Point3d(220, 100, 0), table.Position);
            Assert.Equal(vp, AcMapLegend.GetInstance(legendId).LinkedViewport);
            // The table must use the style named Legend, as LegendHelper resolves it for this
            // database.
            Assert.Equal(LegendHelper.GetLegendStyleId(doc.Database, "Legend"), table.TableStyle);
        }

        [Fact]
        public void LinksUnlinksAndAnalyzesALayoutElement()
        {
            var vp = AddViewport();
            var arrow = AddBlockReference("Arrow");
            // The reference has to be a north arrow before MapLinkPLE can link it.
            AcMapNorthArrow.CreateInstance(arrow);
            Run(commands.MapLinkPLE, Pick(arrow), Pick(vp));
            Assert.True(AcMapNorthArrow.GetInstance(arrow).IsLinkedWithViewport);
            Assert.Contains("IsLinked: True", Run(commands.MapAnalyzePLE, Pick(arrow)));

            Run(commands.MapUnlinkPLE, Pick(arrow));
            // Removing carriage returns lets the two-line expectation match whichever line ending
            // the output uses.
            Assert.Contains("PLE Type: NorthArrow\nIsLinked: False", Run(commands.MapAnalyzePLE, Pick(arrow)).Replace("\r", ""));
        }

        [Fact]
        public void SetsTheViewportScaleFromADenominator()
        {
            var vp = AddViewport();
            Run(commands.MapViewportSetScale, Id(vp), "2500");
            // Millimeter paper and meter drawing units: 1000 mm per unit shown at 1:2500.
            Assert.Equal(0.4, ((Viewport)vp.GetObject(OpenMode.ForRead)).CustomScale, 9);
            // Tracing the two values: 1000 mm per unit divided by 2500 gives the custom scale 0.4,
            // and the associated map ratio is 1/2500.
            Assert.Equal(2500, 1 / Utils.GetAssociatedMapScaleRatio(vp), 6);

            // A negative denominator is not applied, so the custom scale stays at 0.4.
            Run(commands.MapViewportSetScale, Id(vp), "-5");
            Assert.Equal(0.4, ((Viewport)vp.GetObject(OpenMode.ForRead)).CustomScale, 9);
        }

        [Fact]
        public void SetsTheScaleBarPropertiesAndTheLinkedViewportsScale()
        {
            var vp = AddViewport();
            var bar = AddBlockReference("Bar");
            AcMapScaleBar.CreateInstance(bar).SetLinkedViewport(vp);
            // The answers are the interactive mode (1, read back as ManualDrag), the scale ratio,
            // the division value, the units enum as an integer, and the label. Converting with the
            // same 1000 mm per meter, 0.0005 × 1000 gives the viewport's 0.5.
            Run(commands.MapSetScaleBarPropertiesNoUI, Id(bar), "1", "0.0005", "100", ((int)UnitsValue.Meters).ToString(), "m");
            var scaleBar = AcMapScaleBar.GetInstance(bar);
            Assert.Equal(AcMapScaleBar.ScaleBarInteractiveMode.ManualDrag, scaleBar.InteractiveMode);
            Assert.Equal(100, scaleBar.DivisionValue);
            Assert.Equal("m", scaleBar.DisplayUnitsLabel);
            Assert.Equal(0.5, ((Viewport)vp.GetObject(OpenMode.ForRead)).CustomScale, 9);

            // The properties dialog sends the label in double quotes: one with a space stays whole.
            Run(commands.MapSetScaleBarPropertiesNoUI, Id(bar), "1", "0.0005", "100", ((int)UnitsValue.Meters).ToString(), "\"map units\"");
            Assert.Equal("map units", scaleBar.DisplayUnitsLabel);

            // A missing argument stops the command before anything is applied.
            Run(commands.MapSetScaleBarPropertiesNoUI, Id(bar), "0", "0.001", "abc");
            // The mode stays ManualDrag even though this run passed "0".
            Assert.Equal(AcMapScaleBar.ScaleBarInteractiveMode.ManualDrag, scaleBar.InteractiveMode);
        }

        [Fact]
        public void UpdatesALegendWithTheVisibleLayersThatTheViewportShows()
        {
            var vp = AddViewport();
            AcMapPrintLayout.AssociateViewportWithMap(vp, Maps.CurrentMap);
            // The display-management map behind the current map receives the layer elements that
            // the legend reads.
            var dmMapId = Autodesk.Gis.Map.Platform.Interop.AcMapDisplayManagementService.GetDMMapFromMap(Maps.CurrentMap);
            var dmMap = (Autodesk.Gis.Map.DisplayManagement.Map)dmMapId.GetObject(OpenMode.ForWrite);
            var nod = (DBDictionary)doc.Database.NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite);
            // Roads and Parcels are visible and Rivers is not. Each element is stored in the named
            // objects dictionary before it is added to the map.
            foreach (var layer in new[] { "Roads", "Parcels", "Rivers" })
                dmMap.Add(nod.SetAt("DM_" + layer, new Autodesk.Gis.Map.DisplayManagement.Element { Name = layer, IsVisible = layer != "Rivers" }));
            // Parcels is hidden in this viewport only. That leaves Roads as the single layer that
            // is both visible and shown.
            AcMapMapViewport.GetInstance(vp).HiddenLayers = new[] { "Parcels" }.ToList();

            var legendId = AcMapLegend.CreateEntity(vp, ObjectId.Null);
            AcMapLegend.CreateInstance(legendId).SetLinkedViewport(vp);
            // The three flags are passed as the command passes them, and the method must report
            // success.
            Assert.True(LegendHelper.UpdateLegend(legendId, true, false, false));

            var legend = AcMapLegend.GetInstance(legendId);
            Assert.Equal(new[] { "Roads" }, legend.LegendItems.OfType<AcMapLegendItem>().Select(i => i.Name));
            // The legend table must hold the name Roads in cell (1,0).
            Assert.Equal("Roads", ((Table)legendId.GetObject(OpenMode.ForRead)).Cells[1, 0].TextString);
        }

        [Fact]
        public void MakesUniqueMapNamesAndChecksNames()
        {
            // The new drawing already has a map named Map1, so the name gets " (2)". A free name
            // comes back unchanged, and with no argument the result is "Map".
            Assert.Equal("Map1 (2)", Utils.GetUniqueDisplayMapName("Map1"));
            Assert.Equal("Parcels", Utils.GetUniqueDisplayMapName("Parcels"));
            Assert.Equal("Map", Utils.GetUniqueDisplayMapName());
            // The predicate marks "Style" and "Style (2)" as taken, so the first free suffix is 3.
            Assert.Equal("Style (3)", Utils.GetUniqueDisplayName("Style", n => n == "Style" || n == "Style (2)"));

            // Surrounding spaces are accepted, while a colon or a name of only spaces is rejected.
            Assert.True(Utils.IsValidDisplayMapName(" Roads 2 "));
            Assert.False(Utils.IsValidDisplayMapName("Roads:2"));
            Assert.False(Utils.IsValidDisplayMapName("   "));
            // InvalidLegendTitle returns true for a bad title, such as one containing a slash.
            Assert.True(Utils.InvalidLegendTitle("a/b"));
            Assert.False(Utils.InvalidLegendTitle("Legend"));
        }

        [Fact]
        public void CalculatesTheDivisionLengthOnPaper()
        {
            // 1:1000 of 100 m is 0.1 m: 100 mm, or 3.937 inches on paper.
            Assert.Equal(100, PrintLayoutElementHelper.CalculateDivisionLength(100, UnitsValue.Meters, 0.001, PlotPaperUnit.Millimeters), 9);
            // On paper, 100 mm is 100 / 25.4 ≈ 3.937 inches. Pixels give the same value as inches.
            Assert.Equal(100 / 25.4, PrintLayoutElementHelper.CalculateDivisionLength(100, UnitsValue.Meters, 0.001, PlotPaperUnit.Inches), 9);
            Assert.Equal(100 / 25.4, PrintLayoutElementHelper.CalculateDivisionLength(100, UnitsValue.Meters, 0.001, PlotPaperUnit.Pixels), 9);
        }

        [Fact]
        public void ReadsLegendStyleValuesAndFallsBackOnBadOnes()
        {
            // Alignment accepts lowercase text, and the hex color 0xFF0000 splits into red 255,
            // green 0, blue 0.
            Assert.Equal(CellAlignment.BottomRight, LegendStyleParser.GetAlignment("bottomright"));
            Assert.Equal((int)RowType.TitleRow, LegendStyleParser.GetRowType("Title"));
            var red = LegendStyleParser.GetColor("0xFF0000");
            Assert.Equal(new byte[] { 255, 0, 0 }, new[] { red.Red, red.Green, red.Blue });

            // Bad values print messages, so they run inside Run to capture the output.
            string output = Run(() =>
            {
                // The fallbacks are MiddleCenter for alignment, 0 for the row type ("title" is
                // rejected although "Title" above is accepted), and color index 255 for a color
                // name.
                Assert.Equal(CellAlignment.MiddleCenter, LegendStyleParser.GetAlignment("Sideways"));
                Assert.Equal(0, LegendStyleParser.GetRowType("title"));
                Assert.Equal(255, LegendStyleParser.GetColor("blue").ColorIndex);
            });
            Assert.Contains("Invalid alignment value.", output);
            Assert.Contains("Invalid row type.", output);
            Assert.Contains("Invalid color value.", output);
            // A missing element reads as false.
            Assert.False(LegendStyleParser.GetBool(null));
            Assert.True(LegendStyleParser.GetBool(new XElement("Bold", "true")));
        }

        [Fact]
        public void ImportsALegendStyleFileAndLeavesTheDrawingOpen()
        {
            string xml = Path.GetTempFileName();
            File.WriteAllText(xml, "<Root><LegendStyle><Style><Name>Imported</Name><HorizontalMargin>1.5</HorizontalMargin><VerticalMargin>0.75</VerticalMargin></Style></LegendStyle></Root>");
            var styleId = ObjectId.Null;
            // The parser may print messages, so the call runs inside Run. The style id is captured
            // through the closure.
            Run(() => styleId = LegendStyleParser.GetTableStyleId(xml));
            File.Delete(xml);
            Assert.Equal(1.5, ((TableStyle)styleId.GetObject(OpenMode.ForRead)).HorizontalCellMargin);
            // Importing a style file must leave the test's drawing database open.
            Assert.False(doc.Database.IsDisposed);
        }

        [Fact]
        public void ExportedCellStylesParseBackIntoTheTableStyle()
        {
            var title = new CellStyle { CellType = "Title", CellAlignment = "TopLeft", CellFillColor = "0x00FF00", TextHeight = 5, TextColor = "0x0000FF", BorderLineWeight = 35, BorderColor = "0xFF0000", BorderVisibility = false };
            var data = new CellStyle { CellType = "Data", CellAlignment = "MiddleRight", CellFillColor = "0xFFFFFF", TextHeight = 2.5, TextColor = "0x000000", BorderLineWeight = 13, BorderColor = "0x000000", BorderVisibility = true };
            var cellStyles = new[] { LegendStyleParser.GetCellStyle(title, "T"), LegendStyleParser.GetCellStyle(data, "D") };
            // A prefix of a single space makes GetCellStyle return null.
            Assert.Null(LegendStyleParser.GetCellStyle(title, " "));

            // The style must exist in the table style dictionary before GetTableStyle writes the
            // parsed cell styles into it.
            var dict = (DBDictionary)doc.Database.TableStyleDictionaryId.GetObject(OpenMode.ForWrite);
            var styleId = dict.SetAt("Exported", new TableStyle { Name = "Exported" });
            LegendStyleParser.GetTableStyle(cellStyles, styleId);

            var style = (TableStyle)styleId.GetObject(OpenMode.ForRead);
            Assert.Equal(CellAlignment.TopLeft, style.Alignment(RowType.TitleRow));
            Assert.Equal(CellAlignment.MiddleRight, style.Alignment(RowType.DataRow));
            Assert.Equal(5, style.TextHeight(RowType.TitleRow));
            // The title fill 0x00FF00 reads back with green 255, and the line weight 35 becomes
            // LineWeight035.
            Assert.Equal(255, style.BackgroundColor(RowType.TitleRow).Green);
            Assert.Equal(LineWeight.LineWeight035, style.GridLineWeight(GridLineType.HorizontalTop, RowType.TitleRow));
            // Border visibility is applied per row type: off for title rows, on for data rows.
            Assert.False(style.GridVisibility(GridLineType.VerticalLeft, RowType.TitleRow));
            Assert.True(style.GridVisibility(GridLineType.VerticalLeft, RowType.DataRow));
        }
    }
}
