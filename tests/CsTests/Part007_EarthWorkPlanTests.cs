/*
 * Exercises the earthwork construction plan plug-in on a drawing with two small TIN surfaces.
 * NewDrawingWithSurfaces adds the drawing, builds existing and finished ground, and installs a
 * fresh EO_Setting as the plug-in's shared setting. The drawing tests run a plan command and read
 * back the volume labels: cubic feet divided by 27, shown to two decimals with a sign. Other tests
 * call the prism formulas, the letter numbering and the setting file directly. Texts reads the
 * active document, so the label checks rely on the added drawing being the active one.
 */
using System.Linq;
using System.Windows.Forms;
using AeccEarthWorkPlan;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.DatabaseServices;
using Xunit;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace CsTests
{
    public class Part007_EarthWorkPlanTests
    {
        // Existing ground flat at 100; finished ground 98 at x=0, 100 at x=20, 103 at x=40, over 0..40 square:
        // the 20x20 cells of column 0 are all cut (400 ft3 each), those of column 1 all fill (600 ft3 each).
        private static EO_Setting NewDrawingWithSurfaces()
        {
            var db = AcadApp.DocumentManager.Add("").Database;
            var eg = (TinSurface)TinSurface.Create(db, "EG").GetObject(OpenMode.ForWrite);
            eg.AddTriangle(new Point3d(0, 0, 100), new Point3d(40, 0, 100), new Point3d(40, 40, 100));
            eg.AddTriangle(new Point3d(0, 0, 100), new Point3d(40, 40, 100), new Point3d(0, 40, 100));
            var fg = (TinSurface)TinSurface.Create(db, "FG").GetObject(OpenMode.ForWrite);
            fg.AddTriangle(new Point3d(0, 0, 98), new Point3d(20, 0, 100), new Point3d(20, 40, 100));
            fg.AddTriangle(new Point3d(0, 0, 98), new Point3d(20, 40, 100), new Point3d(0, 40, 98));
            fg.AddTriangle(new Point3d(20, 0, 100), new Point3d(40, 0, 103), new Point3d(40, 40, 103));
            fg.AddTriangle(new Point3d(20, 0, 100), new Point3d(40, 40, 103), new Point3d(20, 40, 100));
            var setting = new EO_Setting();
            setting.Initialize();
            // RemoveDialog built with no argument reads the setting stored here, as the remove
            // test shows.
            Utilities.EarthWorkSetting = setting;
            return setting;
        }

        /// <summary>
        /// Sorting the label texts makes the checks independent of drawing order. The predicate
        /// picks cells by label position, left or right of x = 20.
        /// </summary>
        private static string[] Texts(string layer, System.Func<DBText, bool> where)
            => AcadApp.DocumentManager.MdiActiveDocument.Database.AllObjects.OfType<DBText>()
                .Where(t => t.Layer == layer && where(t)).Select(t => t.TextString).OrderBy(s => s).ToArray();

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void DrawEarthWorkSurf_LabelsCutAndFillOfEachCellInCubicYards(bool accurate)
        {
            var setting = NewDrawingWithSurfaces();
            // Both values of AccurateCalculate are expected to give the same labels on these
            // surfaces.
            setting.AccurateCalculate = accurate;
            setting.NearArithmeticFlag = 0;
            using (var plan = new EarthWorkConstructionPlanUI(1))
            {
                ProgressBar cur = new ProgressBar(), total = new ProgressBar();
                Assert.True(plan.DrawEarthWorkSurf("EG", "FG", ref setting, 0, 0, ref cur, ref total));
            }
            // Worked: 400 ft3 / 27 = 14.81 yd3 of cut for each of the two left cells, and 600 / 27
            // = 22.22 of fill for each right cell.
            Assert.Equal(new[] { "-14.81", "-14.81" }, Texts(setting.VolumeCutLayerName, t => t.Position.X < 20));
            Assert.Equal(new[] { "+22.22", "+22.22" }, Texts(setting.VolumeFillLayerName, t => t.Position.X > 20));
            // The cut cells get no fill label at all, not a zero one.
            Assert.Empty(Texts(setting.VolumeFillLayerName, t => t.Position.X < 20));
        }

        [Fact]
        public void DrawEarthWorkPline_KeepsCutAndFillApartInsideABoundary()
        {
            var setting = NewDrawingWithSurfaces();
            // Vertices are x, y pairs. The closed outline runs from x = 10 to 40 over the full
            // height, so it halves column 0 and holds column 1 whole.
            var boundary = EWPApplication.AcadXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 10, 0, 40, 0, 40, 40, 10, 40 });
            boundary.Closed = true;
            using (var plan = new EarthWorkConstructionPlanUI(1))
            {
                ProgressBar cur = new ProgressBar(), total = new ProgressBar();
                Assert.True(plan.DrawEarthWorkPline("EG", "FG", boundary, ref setting, 0, 0, ref cur, ref total));
            }
            // Column 0 keeps its right half: 10 x 20 at a mean depth of 0.5 ft = 100 ft3 of cut.
            Assert.Equal(new[] { "-3.70", "-3.70" }, Texts(setting.VolumeCutLayerName, t => t.Position.X < 20));
            // Column 1 lies wholly inside, so its fill matches the unbounded plan; the 100 ft3 of
            // cut divided by 27 gives the 3.70 above.
            Assert.Equal(new[] { "+22.22", "+22.22" }, Texts(setting.VolumeFillLayerName, t => t.Position.X > 20));
        }

        [Fact]
        public void RemoveDialog_ListsThePlanAndDeletingItLeavesNoPlanEntity()
        {
            var setting = NewDrawingWithSurfaces();
            using (var plan = new EarthWorkConstructionPlanUI(1))
            {
                ProgressBar cur = new ProgressBar(), total = new ProgressBar();
                plan.DrawEarthWorkSurf("EG", "FG", ref setting, 0, 0, ref cur, ref total);
                // A line the user drew on the grid-line layer carries no XData: the dialog passes it by.
                var own = EWPApplication.AcadXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { 0, 0, 10, 10 });
                own.Layer = setting.GridLineLayerName;
                using (var remove = new RemoveDialog(setting))
                {
                    // In the plan's single list item, the subitems after the first carry the two
                    // surface names.
                    Assert.Equal(new[] { "EG", "FG" }, remove.EarthListView.Items.Cast<ListViewItem>().Single().SubItems.Cast<ListViewItem.ListViewSubItem>().Skip(1).Select(s => s.Text));
                }
                // Built without a setting, the dialog reads the plug-in's own.
                using (var remove = new RemoveDialog())
                {
                    Assert.Single(remove.EarthListView.Items);
                }
                // The user's line sits on the grid-line layer, so it must go before the final
                // check, which expects no entity on any plan layer.
                own.Delete();
                // The plan is named by joining the two surface names with @.
                plan.DeleteThisEarthWorkEntities(ref setting, "EG@FG");
            }
            var layers = new[] { setting.GridLineLayerName, setting.VolumeFillLayerName, setting.VolumeCutLayerName, setting.PointGrdLayerName, setting.StatAxisLayerName, setting.StatTableLayerName };
            Assert.DoesNotContain(AcadApp.DocumentManager.MdiActiveDocument.Database.AllObjects.OfType<Autodesk.AutoCAD.DatabaseServices.Entity>(), e => layers.Contains(e.Layer));
        }

        [Fact]
        public void FindBasePoint_GivesTheFirstOffsetWhoseSegmentMissesTheSurface()
        {
            NewDrawingWithSurfaces();
            using (var plan = new EarthWorkConstructionPlanUI(1))
            {
                // Running the search on another task with a 20 s wait turns an endless stepping
                // loop into a failed assertion instead of a hung run.
                var find = System.Threading.Tasks.Task.Run(() => plan.FindBasePoint("EG"));
                Assert.True(find.Wait(20000));
                // From EG's middle point (40,40) the segment steps down by 0.1, 0.2, ...: at y = -0.6 it first misses.
                Assert.Equal(40, find.Result[0], 6);
                Assert.Equal(-0.6, find.Result[1], 6);
            }
        }

        [Fact]
        public void InitLayer_KeepsTheColourOfANewPlanLayerWhenTheSettingIsByLayer()
        {
            var setting = NewDrawingWithSurfaces();
            setting.InitLayer();
            var color = EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(setting.GridLineLayerName).TrueColor;
            Assert.Equal(new[] { 255, 0, 0 }, new[] { color.Red, color.Green, color.Blue });
        }

        [Fact]
        public void DisplaySettings_OpensInADrawingWithoutThePlanLayers()
        {
            NewDrawingWithSurfaces();
            using (var dialog = new DisplaySettingsUI())
            {
                // Passing means the constructor did not throw, although the plan layers are
                // absent.
                Assert.NotNull(dialog);
            }
        }

        [Fact]
        public void PrismFormulas_GiveFillForPositiveAndCutForNegativeHeights()
        {
            double fill = 0, cut = 0;
            // Index 0 is 0 in every call, and the four corner heights follow in 1 to 4. Worked:
            // heights 1, 2, 2, 1 average 1.5 over 10 × 10, giving 150 ft3 of fill.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(10, 10, new double[] { 0, 1, 2, 2, 1 }, ref fill, ref cut);
            Assert.Equal(150, fill, 6);
            Assert.Equal(0, cut, 6);
            // Fill and cut go back in by ref holding the last results, and the test expects both
            // overwritten. Heights −2, 0, 0, −2 average −1, giving 100 of cut and no fill.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(10, 10, new double[] { 0, -2, 0, 0, -2 }, ref fill, ref cut);
            Assert.Equal(0, fill, 6);
            Assert.Equal(100, cut, 6);
            // Fill at corners 1 and 3, cut at 2 and 4, mean height 0.25: the cut corners are cut off
            // alone, the fill is 100 x 0.25 more than the cut.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(10, 10, new double[] { 0, 3, -1, 1, -2 }, ref fill, ref cut);
            Assert.Equal(100 * (1.0 / 48 + 8.0 / 90), cut, 6);
            Assert.Equal(cut + 25, fill, 6);
            // The mirror case: the mean (1 − 3 + 2 − 1)/4 = −0.25 gives the same split with fill
            // and cut swapped.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(10, 10, new double[] { 0, 1, -3, 2, -1 }, ref fill, ref cut);
            Assert.Equal(100 * (1.0 / 48 + 8.0 / 90), fill, 6);
            Assert.Equal(fill + 25, cut, 6);
            // Corner 1 on grade counts as fill: corner 3 is the one cut corner.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(10, 10, new double[] { 0, 0, 1, -1, 1 }, ref fill, ref cut);
            Assert.Equal(100.0 / 24, cut, 6);
            Assert.Equal(50 + 100.0 / 24, fill, 6);
            // Heights of −1 at each corner over a 10 × 10 cell give 100 of cut, matching the
            // four-prism result for a flat cell.
            EarthWorkConstructionPlanUI.EO_Arithmetic.ThreePrismNearArithmetic(10, new double[] { 0, -1, -1, -1, -1 }, 3, ref fill, ref cut);
            Assert.Equal(100, cut, 6);
            // A corner on grade still bounds its triangles: the mean of the two splits, 250/3 and 200/3.
            EarthWorkConstructionPlanUI.EO_Arithmetic.ThreePrismNearArithmetic(10, new double[] { 0, 0, 1, 1, 1 }, 3, ref fill, ref cut);
            Assert.Equal(75, fill, 6);
            // A 2.5 x 2.5 cell, all corners 1 ft of fill: 6.25 ft3, not the area truncated to 6.
            EarthWorkConstructionPlanUI.EO_Arithmetic.FourPrismNearArithmetic(2.5, 2.5, new double[] { 0, 1, 1, 1, 1 }, ref fill, ref cut);
            Assert.Equal(6.25, fill, 6);
        }

        [Fact]
        public void GetSymbolNumber_CountsInLettersWithTheRowOrContourPrefix()
        {
            using (var plan = new EarthWorkConstructionPlanUI(0))
            {
                // Worked: 28 = 1 × 26 + 2 gives AB after the row prefix 3, and 702 = 26 × 26 + 26
                // gives ZZ, so the letters count with no zero digit.
                Assert.Equal("3AB", plan.GetSymbolNumber(3, 28, 1, true, false));
                Assert.Equal("2ZZ", plan.GetSymbolNumber(2, 702, 1, true, false));
                // With the contour flag the prefix is C and the letter is lower case: 5 gives e.
                Assert.Equal("Ce", plan.GetSymbolNumber(0, 5, 1, false, true));
                // With 0 in the third place the number stays decimal and no prefix is added.
                Assert.Equal("7", plan.GetSymbolNumber(2, 7, 0, true, false));
            }
        }

        [Fact]
        public void Setting_WrittenToTheFileIsReadBack()
        {
            var setting = new EO_Setting();
            setting.Initialize();
            // Saving twice checks that later values replace those of the first save.
            setting.WriteToFile();
            setting.XSpace = 12.5;
            setting.LabelVolumeFlag = 0;
            setting.DrawVolumeTxtFrame = false;
            setting.StatTableLnColor = 65280;
            setting.WriteToFile();

            var read = new EO_Setting();
            // A separate instance makes the values below come through the file rather than from
            // setting.
            read.ReadFromFile();
            Assert.Equal(12.5, read.XSpace);
            Assert.Equal(0, read.LabelVolumeFlag);
            Assert.False(read.DrawVolumeTxtFrame);
            Assert.Equal(65280, read.StatTableLnColor);
        }

        [Fact]
        public void Setting_FirstSaveWithoutAFileKeepsTheUsersValues()
        {
            var setting = new EO_Setting();
            setting.Initialize();
            // Removes the settings file from the temp folder, so the next save is a first save
            // with no file present.
            System.IO.File.Delete(System.IO.Path.GetTempPath() + @"\EarthworkConfig.dat");
            setting.XSpace = 12.5;
            setting.WriteToFile();

            var read = new EO_Setting();
            read.ReadFromFile();
            Assert.Equal(12.5, read.XSpace);
        }
    }
}
