/*
 * Tests the export dialog's command, which writes drawing layouts out as DWG or DGN files. Each
 * test saves an empty drawing into a fresh temp folder and opens it as the active document. It
 * then builds the view model through NewViewModel and either runs ExportCommand or calls the
 * naming and counting methods, checking the folder's contents and the view model's results.
 * Utils.OriginalNameResolvedName_Map and ExportViewModel.PregressInfo are static and shared across
 * tests, so NewViewModel resets the map each time. Every opened document is recorded and closed
 * without saving in Dispose.
 */
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.AeccExportToDwgDgn.Properties;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using Xunit;

namespace CsTests
{
    public class Part008_ExportToDwgDgnTests : System.IDisposable
    {
        /// <summary>
        /// Holds every document OpenDrawing opens, so Dispose can close each one even when a test's
        /// asserts fail partway through.
        /// </summary>
        private readonly List<Document> opened = new List<Document>();

        public void Dispose()
        {
            foreach (Document doc in opened) doc.CloseAndDiscard();
        }

        private static string TempDir()
        {
            // A random name per call gives each test its own folder, so SortedFiles sees only that
            // test's files.
            string dir = Path.Combine(Path.GetTempPath(), "part008_" + Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            return dir;
        }

        // A saved drawing, opened as the current document (the dialog's "current drawing").
        private string OpenDrawing(string dir, string name)
        {
            string file = Path.Combine(dir, name + ".dwg");
            // Writes a new database with its default drawing contents to disk first, because
            // DocumentManager.Open needs an existing file.
            new Database(true, false).SaveAs(file, DwgVersion.Current);
            // The second argument is forReadOnly, so false opens the drawing for editing; the
            // export then works on this document.
            opened.Add(Application.DocumentManager.Open(file, false));
            return file;
        }

        // The dialog's view model with prefix "P_" and suffix "_x", exporting to dir. Its constructor
        // builds the layout tree only once the (WPF) main window is open, a type Mono can't load, so
        // the test makes it without the constructor and sets what the dialog would.
        private static ExportViewModel NewViewModel(string dir, bool includeSheets)
        {
            // The destination folder comes from this global setting, which is why the
            // destination-name methods place their files in dir.
            Settings.Default.SourceFolder = dir;
            // No constructor or field initializer runs here, so every member the export reads must
            // be set in the lines below.
            var vm = (ExportViewModel)FormatterServices.GetUninitializedObject(typeof(ExportViewModel));
            vm.FileNamePrefix = "P_";
            vm.FileNameSuffix = "_x";
            vm.IncludeSheets = includeSheets;
            // Reads the active document, so this call has to come after OpenDrawing; vm is passed
            // in with IncludeSheets already set.
            vm.ExportLayoutsRawData = Utils.GetCurDocLayouts(vm, true);
            // A fresh conflict map for each test. An entry maps a default output path to the path
            // actually written, and an empty value means that output is skipped.
            Utils.OriginalNameResolvedName_Map = new Dictionary<string, string>();
            return vm;
        }

        [Fact]
        public void Export_WritesModelSpaceOfCurrentDrawingAndRemovesTempCopies()
        {
            string dir = TempDir();
            string drawing = OpenDrawing(dir, "Site");
            var vm = NewViewModel(dir, false);

            // Runs the whole export for the active drawing; with IncludeSheets false, only model
            // space is written.
            new ExportCommand(vm).Execute(null);

            // The name is built from its parts: prefix P_, drawing Site, a dash, layout Model,
            // suffix _x, then .dwg.
            string exported = Path.Combine(dir, "P_Site-Model_x.dwg");
            Assert.True(File.Exists(exported));
            Assert.StartsWith("drawing stand-in", File.ReadAllText(exported));
            // Only these two entries may remain, so any temp copies are gone. Ordinal order puts
            // P_Site-Model_x.dwg before Site.dwg because 'P' sorts before 'S'.
            Assert.Equal(new[] { exported, drawing }, SortedFiles(dir));
            // The summary line is filled from the resource format with the counts 1 and 1.
            // PregressInfo is static, so it reflects the most recent run.
            Assert.Equal(string.Format(Resources.ExportedFilesInfo, 1, 1), ExportViewModel.PregressInfo.Info2);
            Assert.Empty(ExportViewModel.PregressInfo.ExportFailedFileList);
        }

        private static string[] SortedFiles(string dir)
        {
            string[] files = Directory.GetFileSystemEntries(dir);
            // Ordinal comparison keeps the order independent of the current culture, so array
            // equality in the asserts is stable.
            System.Array.Sort(files, System.StringComparer.Ordinal);
            return files;
        }

        [Fact]
        public void Export_FollowsResolvedConflictNames()
        {
            string dir = TempDir();
            OpenDrawing(dir, "Site");
            var vm = NewViewModel(dir, false);
            // The default output path for the model layout; it is the key the conflict map is
            // looked up by.
            string dest = vm.GetDetinationDwgFileName(Path.Combine(dir, "Site.dwg"), "Model");
            // An existing file at that path creates the conflict that the map entries below
            // resolve.
            File.WriteAllText(dest, "old");

            // "keep both": the output goes to the free name, the old file stays.
            string keepBoth = Path.Combine(dir, "P_Site-Model_x(1).dwg");
            Utils.OriginalNameResolvedName_Map[dest] = keepBoth;
            new ExportCommand(vm).Execute(null);
            Assert.True(File.Exists(keepBoth));
            Assert.Equal("old", File.ReadAllText(dest));

            // "don't export": nothing to do, nothing written.
            File.Delete(keepBoth);
            // An empty value marks this output as not to be exported, so the old file must stay
            // untouched.
            Utils.OriginalNameResolvedName_Map[dest] = string.Empty;
            new ExportCommand(vm).Execute(null);
            Assert.False(File.Exists(keepBoth));
            Assert.Equal("old", File.ReadAllText(dest));

            // Two layouts of one output name, the second kept apart: each has its own entry.
            vm.ExportLayoutsRawData.ExportLayouts.Add(Utils.GetCurDocLayouts(vm, true).ExportLayouts[0]);
            // Notifies the view model that the raw list changed, so the bound tree it exports from
            // includes the added item.
            vm.NotifyExportLayoutsForBindChanged();
            Utils.OriginalNameResolvedName_Map[dest] = dest;
            // The second item with the same output is looked up under the path plus a bar, so each
            // duplicate has its own key. The first item overwrites dest, and the second goes to
            // keepBoth.
            Utils.OriginalNameResolvedName_Map[dest + "|"] = keepBoth;
            new ExportCommand(vm).Execute(null);
            Assert.StartsWith("drawing stand-in", File.ReadAllText(dest));
            Assert.True(File.Exists(keepBoth));
        }

        [Fact]
        public void DestinationNames_ArePrefixDrawingLayoutSuffixInDestinationFolder()
        {
            string dir = TempDir();
            string drawing = OpenDrawing(dir, "Site");
            var vm = NewViewModel(dir, true);

            // Built with a backslash, so these expectations assume Windows path separators.
            Assert.Equal(dir + "\\P_Site-Layout1_x.dwg", vm.GetDetinationDwgFileName(drawing, "Layout1"));
            Assert.Equal(dir + "\\P_Site-Layout1_x.dgn", vm.GetDetinationDgnFileName(drawing, "Layout1"));
            // For DGN the drawing is first written to a temp copy beside the source.
            vm.SelectedExportFileType = ViewModelEnum.ExportFileType.ExDgn;
            // Each call returns a new name in the source's folder, as the inequality on the next
            // call shows.
            string intermediate = vm.GetDetinationDwgFileName(drawing, "Layout1");
            Assert.Equal(dir, Path.GetDirectoryName(intermediate));
            Assert.NotEqual(intermediate, vm.GetDetinationDwgFileName(drawing, "Layout1"));
            Utils.DeleteTempDwgFiles();
        }

        [Fact]
        public void OutputCount_CountsCheckedLayoutsLessSkippedConflicts()
        {
            string dir = TempDir();
            OpenDrawing(dir, "Site");
            var withoutSheets = NewViewModel(dir, false);
            Assert.Equal(1, withoutSheets.GetTotalOutputFileNum());   // model space only

            var vm = NewViewModel(dir, true);
            // The drawing's node, whose children are its layouts; with sheets included it has two,
            // giving the count of 2.
            ExportTreeViewItem drawing = vm.ExportLayoutsForBind.ExportLayouts[0];
            Assert.Equal(2, vm.GetTotalOutputFileNum());
            drawing.Children[1].IsChecked = false;
            Assert.Null(drawing.IsChecked);                            // partly checked still counts
            Assert.Equal(1, vm.GetTotalOutputFileNum());
            // A key that is not a real path still lowers the count from 1 to 0, so the skip is
            // counted without matching it to a layout.
            Utils.OriginalNameResolvedName_Map["any"] = string.Empty;  // a skipped conflict
            Assert.Equal(0, vm.GetTotalOutputFileNum());
            // Checking the parent pushes the check down to every child, turning the unchecked
            // child back on.
            drawing.IsChecked = true;
            Assert.Equal(new bool?[] { true, true }, new[] { drawing.Children[0].IsChecked, drawing.Children[1].IsChecked });
        }

        [Fact]
        public void ExportToDgn_WritesDgnAndRestoresDgnSettingsFile()
        {
            string dir = TempDir();
            OpenDrawing(dir, "Site");
            // Saved here and restored in finally, because a system variable outlives the test.
            object savedRoot = Application.GetSystemVariable("ROAMABLEROOTPREFIX");
            // Pointing it at dir makes GetDgnMappingFilePath resolve inside the temp folder, under
            // the Support folder created next.
            Application.SetSystemVariable("ROAMABLEROOTPREFIX", dir);
            try
            {
                Directory.CreateDirectory(Path.Combine(dir, "Support"));
                string ini = Utils.GetDgnMappingFilePath();
                // A known mapping file whose text the export changes while it runs; the final
                // assert checks that the original text is back.
                File.WriteAllText(ini, "[EXPORTSECTION]\r\nSeedFileName=old.dgn\r\n[Standard]\r\n");
                var vm = NewViewModel(dir, false);
                vm.SelectedExportFileType = ViewModelEnum.ExportFileType.ExDgn;

                new ExportCommand(vm).Execute(null);

                string dgn = Path.Combine(dir, "P_Site-Model_x.dgn");
                Assert.StartsWith("DGN stand-in", File.ReadAllText(dgn));
                // Only the DGN, the source drawing and Support may remain, so the intermediate DWG
                // copy has been removed. Ordinal order puts P_ first, then Site.dwg, then Support.
                Assert.Equal(new[] { dgn, Path.Combine(dir, "Site.dwg"), Path.Combine(dir, "Support") }, SortedFiles(dir));
                Assert.Equal("[EXPORTSECTION]\r\nSeedFileName=old.dgn\r\n[Standard]\r\n", File.ReadAllText(ini));
            }
            finally
            {
                Application.SetSystemVariable("ROAMABLEROOTPREFIX", savedRoot);
            }
        }

        [Fact]
        public void DgnSettingsRewrite_ReplacesOnlyTheExportSection()
        {
            var type = typeof(ExportCommand);
            // Private static members reached by reflection: the saved settings text and the method
            // that rebuilds it with a new export section.
            var oldContent = type.GetField("_oldDgniniContent", BindingFlags.NonPublic | BindingFlags.Static);
            var replace = type.GetMethod("GetContentByReplaceExportSection", BindingFlags.NonPublic | BindingFlags.Static);
            // Section in the middle: the header and its lines up to the next header are replaced
            // by NEW, and [B] follows unchanged.
            oldContent.SetValue(null, "A\n[EXPORTSECTION]\nx=1\n[B]\ny=2");
            Assert.Equal("A\nNEW\n[B]\ny=2", replace.Invoke(null, new object[] { "NEW\n" }));
            // Section at the end: everything after A is replaced, so the result ends with the new
            // text.
            oldContent.SetValue(null, "A\n[EXPORTSECTION]\nx=1");
            Assert.Equal("A\nNEW\n", replace.Invoke(null, new object[] { "NEW\n" }));
            // No export section: the result is the new text alone, and the old [B] section does
            // not appear in it.
            oldContent.SetValue(null, "[B]\ny=2");
            Assert.Equal("NEW\n", replace.Invoke(null, new object[] { "NEW\n" }));
        }

        [Fact]
        public void ExportOneLayout_WritesThePaperLayoutOnce()
        {
            string dir = TempDir();
            string drawing = OpenDrawing(dir, "Site");
            var vm = NewViewModel(dir, true);
            // Only constructed, not executed; the test calls the static single-layout export
            // directly instead.
            new ExportCommand(vm);
            Database db = Application.DocumentManager.MdiActiveDocument.Database;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                var bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                var paper = (BlockTableRecord)tr.GetObject(bt[BlockTableRecord.PaperSpace], OpenMode.ForWrite);
                // Gives the paper layout an entity, so it has content to export.
                paper.AppendEntity(new Line(new Point3d(0, 0, 0), new Point3d(10, 0, 0)));
                tr.Commit();
            }
            // Layout1 is made current for the export, and Model is restored at the end of the
            // test.
            LayoutManager.Current.CurrentLayout = "Layout1";
            string dest = vm.GetDetinationDwgFileName(drawing, "Layout1");
            // The static info the export reads. The asserts after the call show it is cleared to
            // null, so a second call has nothing to do and returns false.
            Utils.ExportOneLayoutInfo = new ExportOneLayoutInfo(drawing, false, false, dest, drawing, ExportSaveFormat.FormatR2010);

            Assert.True(ExportCommand.ExportOneLayoutToDwg());
            Assert.True(File.Exists(dest));
            Assert.Null(Utils.ExportOneLayoutInfo);
            Assert.False(ExportCommand.ExportOneLayoutToDwg());
            LayoutManager.Current.CurrentLayout = "Model";
        }
    }
}
