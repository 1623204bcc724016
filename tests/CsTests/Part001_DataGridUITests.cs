/*
 * Checks three parts of the data grid UI against a bare AutoCAD document: how DocumentStorage
 * turns a view into a queued LISP command, how it answers and removes calculated properties of a
 * data extension, and how nested GridProgressIndicator instances share one progress indicator. The
 * views are transparent proxies from the nested View class, so each test sets exactly which names
 * a view reports.
 */
using System.IO;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.DataGrid.UI;
using Autodesk.Gis.Map.UI;
using Autodesk.Gis.Map.UI.DataExtension;
using Xunit;

namespace CsTests
{
    public class Part001_DataGridUITests
    {
        // A data view that answers only the name, data name and extension that the storage asks for.
        private class View : RealProxy
        {
            private readonly string name;
            private readonly QualifiedDataName dataName;
            private readonly string extension;

            public View(string name, QualifiedDataName dataName, string extension) : base(typeof(IDataView))
            {
                this.name = name; this.dataName = dataName; this.extension = extension;
            }

            public IDataView Object { get { return (IDataView)GetTransparentProxy(); } }

            /// <summary>
            /// Every call on the proxy lands here, with property getters under their compiled
            /// names. The three getters return the constructor values, and any other member returns
            /// null.
            /// </summary>
            public override IMessage Invoke(IMessage msg)
            {
                IMethodCallMessage call = (IMethodCallMessage)msg;
                object result = call.MethodName == "get_VisibleName" ? name
                    : call.MethodName == "get_DataName" ? (object)dataName
                    : call.MethodName == "get_ExtensionName" ? extension : null;
                return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
            }
        }

        private static DocumentStorage NewStorage()
        {
            return new DocumentStorage(new Document(new Database(), "part001.dwg"));
        }

        [Fact]
        public void PromptSetupTooltips_QueuesEscapedLispCall()
        {
            // Input starts with nothing queued, so the only line ReadLine can return afterwards is
            // the one PromptSetupTooltips queued.
            HostInput.Use(new StringReader(""));
            Assert.True(NewStorage().PromptSetupTooltips(new View("Parcels \"A\\B\"", null, "").Object));
            // Worked escaping: the name Parcels "A\B" goes out as (MAPSETUPTOOLTIPS "Parcels
            // \"A\\B\""). Each quote and backslash gets a backslash before it, and the whole name
            // is quoted.
            Assert.Equal("(MAPSETUPTOOLTIPS \"Parcels \\\"A\\\\B\\\"\")", HostInput.ReadLine());
        }

        [Fact]
        public void ExtensionQueries_OnlyForLayerViewsWithExtension()
        {
            ExtensionDefinition ext = DataExtensionApi.CreateExtension("Roads", "RoadCalc");
            ext.CalculatedProperties["Length2"] = "Length * 2";
            DocumentStorage storage = NewStorage();
            // Both views name the same extension, RoadCalc. Only this one carries a LayerDataName,
            // and the test expects that to decide whether extension queries answer.
            IDataView layer = new View("Roads", new LayerDataName("Roads", "S", "Road", "ROADS"), "RoadCalc").Object;
            IDataView table = new View("Road", new DataTableDataName("Roads", "S", "Road"), "RoadCalc").Object;

            Assert.True(storage.IsCalculatedProperty(layer, "Length2"));
            Assert.True(storage.HasExtensionWithCalculation(layer));
            Assert.False(storage.HasExtensionWithJoin(layer));
            Assert.False(storage.IsCalculatedProperty(table, "Length2"));
            Assert.True(storage.PromptDeleteCalculation(layer, "Length2"));
            Assert.False(storage.IsCalculatedProperty(layer, "Length2"));
        }

        [Fact]
        public void GridProgressIndicator_SharesOneIndicatorAndRestoresOuterMessage()
        {
            ProgressIndicator shared;
            using (GridProgressIndicator outer = new GridProgressIndicator())
            {
                outer.Start("Grid", "Loading rows", 60);
                // The shared indicator is read by reflection, so renaming sm_progress makes
                // GetField return null and the test fail with a NullReferenceException.
                shared = (ProgressIndicator)typeof(GridProgressIndicator)
                    .GetField("sm_progress", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
                using (GridProgressIndicator inner = new GridProgressIndicator())
                {
                    inner.Start("Grid", "Sorting", 60);
                    Assert.Equal("Sorting", shared.Message);
                }
                // Disposing the inner instance puts back the outer message and leaves the
                // indicator running; only disposing the outer one ends it.
                Assert.Equal("Loading rows", shared.Message);
                Assert.True(outer.IsInProgress());
            }
            Assert.False(shared.IsInProgress());
        }
    }
}
