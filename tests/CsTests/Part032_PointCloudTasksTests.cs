/*
 * Exercises point-cloud steps that run without WPF. The first class runs the text-to-XYZ formatter
 * task and then the cleanup task on the same file, checking their result codes and their effect on
 * disk. The second class reaches private static steps of AddGridLayerHelper through reflection. It
 * connects a raster file as a source and adds it to the shared current map, then removes the layer
 * again. The "CurrentMap" collection keeps it from running in parallel with other tests of that
 * collection.
 */
using System.IO;
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.UI;
using Xunit;

namespace CsTests
{
    // The datum list (DataGridItemList, ItemImp) holds WPF types and does not load under Mono; the
    // text-file steps of a row's task chain do.
    public class Part032_PointCloudTasksTests
    {
        [Fact]
        public void TextSourceIsFormattedToXyzOnceAndTheTemporaryFileCleanedUp()
        {
            var src = Path.GetTempFileName();
            // ChangeExtension only builds a name, so the .xyz file does not exist until the
            // formatter writes it.
            var xyz = Path.ChangeExtension(Path.GetTempFileName(), ".xyz");
            // The input mixes comma and semicolon delimiters with a non-numeric line; the expected
            // output has both numeric lines space-separated and the header dropped.
            File.WriteAllLines(src, new[] { "1,2,3", "header line", "4;5;6.5" });

            var format = new XYZFileFormatterTask(src, xyz);
            Assert.Equal(ErrCode.SUCCESS, format.Do());
            Assert.Equal(new[] { "1 2 3", "4 5 6.5" }, File.ReadAllLines(xyz));
            // GetResultCode keeps the SUCCESS of the run that just finished.
            Assert.Equal(ErrCode.SUCCESS, format.GetResultCode());
            // Running the same task object again yields FATAL_ERROR, so each formatter task is
            // good for a single run.
            Assert.Equal(ErrCode.FATAL_ERROR, format.Do());

            var cleanup = new FileCleanupTask(xyz);
            Assert.Equal(ErrCode.SUCCESS, cleanup.Do());
            Assert.False(File.Exists(xyz));
            // Cleaning up a file that is already gone still reports SUCCESS, so a missing file is
            // not an error.
            Assert.Equal(ErrCode.SUCCESS, cleanup.Do());
            File.Delete(src);
        }
    }
}

namespace CsTests
{
    using System.Linq;
    using System.Reflection;
    using Autodesk.Gis.Map.Platform;
    using OSGeo.MapGuide;

    [Collection("CurrentMap")]
    public class Part032_GridLayerTests
    {
        /// <summary>
        /// Picks the non-public static method by name and argument count and invokes it with no
        /// target; Single throws if no overload or several overloads have that count.
        /// </summary>
        private static object Call(string name, params object[] args)
            => typeof(Autodesk.Gis.Map.PointCloud.UI.AddGridLayerHelper).GetMethods(BindingFlags.NonPublic | BindingFlags.Static)
                .Single(m => m.Name == name && m.GetParameters().Length == args.Length).Invoke(null, args);

        // The steps of AddGridLayerHelper.AddToMap for one output (its entry takes grid rows, which need WPF).
        [Fact]
        public void GridOutputIsConnectedAsRasterSourceAndAddedAsGridLayer()
        {
            // The space in "surface 1" checks the name mapping: the layer and class names come out
            // as "surface_1".
            var tif = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "surface 1.tif");
            System.IO.File.WriteAllText(tif, "grid");
            var source = (MgResourceIdentifier)Call("ConnectToRasterFile", tif, (ushort)0);
            var layers = (System.Collections.Generic.List<MgLayerBase>)Call("AddToMap", source);

            var layer = layers.Single();
            Assert.Equal("surface_1", layer.Name);
            // The new layer is placed first in the current map's layer collection.
            Assert.Same(layer, AcMapMap.GetCurrentMap().GetLayers().GetItem(0));
            Assert.Equal(source.ToString(), layer.FeatureSourceId);
            Assert.Equal("default:surface_1", layer.FeatureClassName);
            var definition = Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.GetResourceContent(layer.LayerDefinition).ToString();
            // The filter compares Height(1) with the lowest double value, escaped as &gt; inside
            // the XML, so any finite height passes.
            Assert.Contains("<Filter>(Height(1) &gt; -1.7976931348623158e+308)", definition);
            var sourceDefinition = Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.GetResourceContent(source).ToString();
            Assert.Contains("Autodesk.Raster", sourceDefinition);
            // The definition names the configuration stored with the source.
            var configName = System.Xml.Linq.XElement.Parse(sourceDefinition).Element("ConfigurationDocument").Value.Substring("config://".Length);
            // The configuration named in the definition must be stored as resource data on the
            // source itself.
            Assert.NotNull(Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.GetResourceData(source, configName));
            // Removing the layer leaves the shared current map as other tests in the collection
            // expect it.
            AcMapMap.GetCurrentMap().GetLayers().Remove(layer);
        }
    }
}
