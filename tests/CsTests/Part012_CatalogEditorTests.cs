/*
 * Tests the catalog editor against real catalog files. Each catalog test copies the metric
 * template into a temp folder, opens it through CaMgdCatalogService, and releases it in finally.
 * The tests go through CatalogMediator for part definitions, parts and reference tables,
 * InputValidationFactory for per-column input checks, and PropertiesViewModel for edits. They then
 * reopen or re-query the catalog to see what was stored. Column display settings are checked with
 * an XML round trip, and UndoRedoManager with a stub command that logs its calls.
 */
using System.Collections.Generic;
using System.IO;
using Autodesk.Aec.Content;
using Autodesk.Aec.Content.CatalogEditor;
using Autodesk.Aec.Content.CatalogEditor.Command;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.DataValidation;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.XmlUtility;
using ICSharpCode.SharpZipLib.Zip;
using Xunit;

namespace CsTests
{
    public class Part012_CatalogEditorTests
    {
        private static string TempDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "part012_" + Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            return dir;
        }

        // A new catalog as the editor makes it: the metric template copied to a work file and opened.
        private static CaMgdCatalog NewCatalog(out string file)
        {
            file = Path.Combine(TempDir(), "Catalog1.sqlite");
            // Works on a copy, so the template itself is never changed; every catalog loaded this
            // way is passed to ReleaseCatalog by its test.
            File.Copy(EditorHelper.TemplateMetricCatalog, file);
            return CaMgdCatalogService.Instance.LoadCatalog(file, false);
        }

        private static CaMgdPartAttributeDefinition Column(CaMgdPartAttributeDefinitionCollection defs, string name)
        {
            // A linear scan over the indexed collection by ColumnName; returns null when no column
            // matches.
            for (int i = 0; i < defs.Size; i++)
                if (defs[i].ColumnName == name) return defs[i];
            return null;
        }

        [Fact]
        public void CellValidators_CheckEachColumnType()
        {
            string file;
            CaMgdCatalog catalog = NewCatalog(out file);
            var defs = new CatalogMediator(catalog).GetPartDefinition("Piping", "Valve");
            try
            {
                // The validator is chosen from the column's definition; the Name column rejects
                // empty input and sets the required-input message.
                IInputValidation name = InputValidationFactory.CreateInputValidator(Column(defs, "Name"));
                Assert.False(name.Validate(""));
                Assert.Equal(Resources.MsgInputRequired, name.LastError);
                // 256 characters fail, so this column's length limit is below that.
                Assert.False(name.Validate(new string('x', 256)));

                IInputValidation count = InputValidationFactory.CreateInputValidator(Column(defs, "ConnectionPointCount"));
                Assert.False(count.Validate("two"));
                // Eleven digits fail: 12345678901 exceeds Int32's maximum of 2147483647.
                Assert.False(count.Validate("12345678901"));
                Assert.True(count.Validate("2"));

                IInputValidation diameter = InputValidationFactory.CreateInputValidator(Column(defs, "NominalDiameter"));
                Assert.False(diameter.Validate("-1"));   // a length may not be negative
                Assert.True(diameter.Validate("1.5"));
                // Accepted lengths are normalized to eight decimals, so 1.5 becomes 1.50000000.
                Assert.Equal("1.50000000", diameter.ValidatedValue);

                IInputValidation flanged = InputValidationFactory.CreateInputValidator(Column(defs, "IsFlanged"));
                Assert.False(flanged.Validate("maybe"));
                // Only boolean text passes for this column.
                Assert.True(flanged.Validate("True"));
            }
            finally
            {
                CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
            }
        }

        [Fact]
        public void AngleColumns_InMilsAndRadians_TakeAFullCircle()
        {
            string file;
            CaMgdCatalog catalog = NewCatalog(out file);
            // Released so the file can be rewritten as text, then loaded again below.
            CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
            string face = "<Column ColumnName=\"Length\" DisplayName=\"Face to Face\"";
            string column = "<Column ColumnName=\"{0}\" DisplayName=\"{0}\" Type=\"2\" Unit=\"{1}\" UnitType=\"2\" IsRequired=\"false\" IsReadOnly=\"false\" IsReferenceKey=\"false\"><DefaultValue t=\"null\" /></Column>";
            // The Replace inserts two angle column definitions, built from the template string
            // with different unit values, in front of the Length column.
            File.WriteAllText(file, File.ReadAllText(file).Replace(face, string.Format(column, "BendAngle", 11) + string.Format(column, "TurnAngle", 6) + face));
            catalog = CaMgdCatalogService.Instance.LoadCatalog(file, false);
            try
            {
                var defs = new CatalogMediator(catalog).GetPartDefinition("Piping", "Valve");
                IInputValidation angle = InputValidationFactory.CreateInputValidator(Column(defs, "BendAngle"));
                Assert.True(angle.Validate("1600"));   // 6400 mils to a full circle
                // 7000 is more than the 6400 mils of a full circle.
                Assert.False(angle.Validate("7000"));
                IInputValidation radians = InputValidationFactory.CreateInputValidator(Column(defs, "TurnAngle"));
                Assert.True(radians.Validate("4"));    // 2 pi radians to a full circle
                // 4 is below 2π ≈ 6.283, and 7 is above it.
                Assert.False(radians.Validate("7"));
            }
            finally
            {
                CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
            }
        }

        [Fact]
        public void PropertyWithoutColumn_KeepsEachValueSet()
        {
            string file;
            CaMgdCatalog catalog = NewCatalog(out file);
            try
            {
                var mediator = new CatalogMediator(catalog);
                var properties = new PropertiesViewModel(mediator.CreateNewPart("Piping", "Pipe", 2), mediator.GetPartDefinition("Piping", "Pipe"));
                properties["Remark"] = "first";
                // Remark has no column in the definition; the second set must replace the first
                // value, not be dropped.
                properties["Remark"] = "second";
                Assert.Equal("second", properties["Remark"]);
            }
            finally
            {
                CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
            }
        }

        [Fact]
        public void Extract_UnpacksContentPackage_AndSkipsEntriesLeavingTheFolder()
        {
            string dir = TempDir();
            string package = Path.Combine(dir, "part.content");
            // One nested entry, plus one whose ../ path points outside the target folder.
            using (var zip = new ZipOutputStream(File.Create(package)))
            {
                foreach (var name in new[] { "part.xml", "img/part.png", "../escape.txt" })
                {
                    zip.PutNextEntry(new ZipEntry(name));
                    byte[] data = System.Text.Encoding.UTF8.GetBytes(name);
                    zip.Write(data, 0, data.Length);
                }
            }
            string target = Path.Combine(dir, "out");

            // Returns true even though one entry is skipped, so skipping an entry does not fail
            // the extraction.
            Assert.True(EditorHelper.Extract(package, target));
            Assert.Equal("part.xml", File.ReadAllText(Path.Combine(target, "part.xml")));
            Assert.True(File.Exists(Path.Combine(target, "img", "part.png")));
            // ../escape.txt would resolve into dir itself, so its absence there shows nothing was
            // written outside target.
            Assert.False(File.Exists(Path.Combine(dir, "escape.txt")));
            // A package file that does not exist gives false.
            Assert.False(EditorHelper.Extract(Path.Combine(dir, "missing.content"), target));
        }

        [Fact]
        public void ColumnDisplaySettings_OrderAndVisibility_SurviveSaveAndLoad()
        {
            var config = new CatalogAttributeDisplayConfig();
            var display = new CatalogAttributeDisplayConfigViewModel(config);
            var industry = new CatalogIndustryConfigViewModel(new CatalogIndustryConfig { Name = "Piping" });
            display.AddIndustry(industry);
            var pipe = new CatalogPartTypeConfigViewModel(new CatalogPartTypeConfig { Name = "Pipe" });
            industry.AddPartType(pipe);
            foreach (var name in new[] { "PID", "Name", "Length" })
                pipe.AddAttribute(new CatalogAttributeConfigViewModel(new CatalogAttributeConfig { Name = name }));
            // Moving Length to index 0 shifts the others back one: PID, Name, Length becomes
            // Length, PID, Name.
            pipe.RecorderAttribute(pipe.GetAttributeViewModel("Length"), 0);   // column dragged to the front
            pipe.GetAttributeViewModel("PID").IsVisible = false;
            string file = Path.Combine(TempDir(), "ColumnDisplayConfig.xml");

            // Serializes the config object the view models wrap, so the reorder and the visibility
            // change must already be written through to it.
            XmlUtility<CatalogAttributeDisplayConfig>.Serialize(config, file);
            var back = new CatalogAttributeDisplayConfigViewModel(XmlUtility<CatalogAttributeDisplayConfig>.Deserialize(file));

            var backPipe = back.GetIndustryViewModel("Piping").GetPartTypeViewModel("Pipe");
            // The order after loading follows the serialized sequence.
            Assert.Equal(new[] { "Length", "PID", "Name" }, System.Linq.Enumerable.Select(backPipe.Attributes, a => a.Name));
            Assert.False(backPipe.GetAttributeViewModel("PID").IsVisible);
            Assert.True(backPipe.GetAttributeViewModel("Name").IsVisible);
        }

        [Fact]
        public void Catalog_PartAddedAndSaved_IsThereWhenReopened()
        {
            string file;
            CaMgdCatalog catalog = NewCatalog(out file);
            var mediator = new CatalogMediator(catalog);
            CaMgdPart part = mediator.CreateNewPart("Piping", "Pipe", 2);
            var properties = new PropertiesViewModel(part, mediator.GetPartDefinition("Piping", "Pipe"));
            properties["PartFamilyName"] = "PVC Pipe";
            properties["Name"] = "PVC 25";
            properties["NominalDiameter"] = "25";
            properties["NominalDiameter"] = "-3";                // rejected: keeps 25
            // The family id is set on the part directly, and the family image is named after it:
            // FAM-1 maps to img/FAM-1.PNG in the work folder.
            part[CaMgdSchemaConstants.PartFamilyId] = new CaMgdContentValue("FAM-1");
            string work = TempDir();                            // the editor's work folder with the family image
            Directory.CreateDirectory(Path.Combine(work, "img"));
            File.WriteAllText(Path.Combine(work, "img", "FAM-1.PNG"), "png");
            // The change is opened and committed under the same name around the insert.
            catalog.StartNewChange("transaction");
            // Being ref, InsertPart can hand back a different part object in place of the one
            // passed.
            Assert.True(catalog.InsertPart(ref part, work));
            catalog.CommitChanges("transaction");
            // Released and then loaded anew from the file, so the asserts see only what was
            // stored.
            CaMgdCatalogService.Instance.ReleaseCatalog(catalog);

            CaMgdCatalog reopened = CaMgdCatalogService.Instance.LoadCatalog(file, false);
            try
            {
                var mediator2 = new CatalogMediator(reopened);
                Assert.Equal(new List<string> { "PVC Pipe" }, mediator2.GetPartFamilyNames("Piping", "Pipe"));
                CaMgdPart saved = Assert.Single(mediator2.GetPartsByPartFamilyName("Piping", "Pipe", "PVC Pipe").Parts);
                var savedProperties = new PropertiesViewModel(saved, mediator2.GetPartDefinition("Piping", "Pipe"));
                Assert.Equal("PVC 25", savedProperties["Name"]);
                // Compared as a number, so the stored decimal formatting does not matter.
                Assert.Equal(25.0, double.Parse(savedProperties["NominalDiameter"]));
                // 2 is the connection count passed to CreateNewPart.
                Assert.Equal(2, saved.ConnectionPoints.Count);
                Assert.True(File.Exists(mediator2.GetImageFilePath(saved)));
                // The second connection point's PId value equals the part's PartSize.
                Assert.Equal(saved.PartSize, saved.ConnectionPoints[1][CaMgdSchemaConstants.PId].AsString());
            }
            finally
            {
                CaMgdCatalogService.Instance.ReleaseCatalog(reopened);
            }
        }

        [Fact]
        public void ReferenceData_RowsSavedTogether_AndRolledBackOnFailure()
        {
            string file;
            CaMgdCatalog catalog = NewCatalog(out file);
            try
            {
                var mediator = new CatalogMediator(catalog);
                // The table's current rows and definition; the new data sets reuse the definition
                // so their columns match.
                CaMgdReferenceDataSet table = mediator.GetReferenceTableData("IM_MANUFACTURER");
                var inserted = new CaMgdReferenceDataSet(table.Definition);
                inserted.AddReferenceData(new List<CaMgdContentValue> { new CaMgdContentValue(7), new CaMgdContentValue("Plastic Co") });
                // The new row goes in the middle argument with the other two null; the failing
                // call below also fills the last one.
                mediator.SaveReferenceData(null, new List<CaMgdReferenceDataSet> { inserted }, null);
                // GetReferenceValues for the FID_MANUFACTURER column maps ids to names, so the new
                // row is found under key 7.
                Assert.Equal("Plastic Co", mediator.GetReferenceValues(Column(mediator.GetPartDefinition("Piping", "Pipe"), "FID_MANUFACTURER"))[7]);

                var missing = new CaMgdReferenceDataSet(table.Definition);
                missing.AddReferenceData(new List<CaMgdContentValue> { new CaMgdContentValue(99), new CaMgdContentValue("None") });
                var again = new CaMgdReferenceDataSet(table.Definition);
                again.AddReferenceData(new List<CaMgdContentValue> { new CaMgdContentValue(8), new CaMgdContentValue("Steel Co") });
                // The last list names row 99, which is not in the table, and the whole call
                // throws.
                Assert.ThrowsAny<System.Exception>(() => mediator.SaveReferenceData(null, new List<CaMgdReferenceDataSet> { again }, new List<CaMgdReferenceDataSet> { missing }));
                // Three rows remain, including row 7, so Steel Co from the failed call was not
                // kept.
                Assert.Equal(3, mediator.GetReferenceTableData("IM_MANUFACTURER").ReferenceData.Count);
                // No part uses manufacturer 7, so it is not reported as referenced.
                Assert.False(mediator.IsReferenced("IM_MANUFACTURER", 7));
            }
            finally
            {
                CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
            }
        }

        /// <summary>
        /// A command stub that logs Undo and Redo calls so the test can check their order; Execute
        /// always returns true and logs nothing.
        /// </summary>
        private class Step : ICommandBase
        {
            private readonly List<string> log;
            private readonly string name;
            public Step(List<string> log, string name) { this.log = log; this.name = name; }
            public bool Execute() { return true; }
            public void Undo() { log.Add("undo " + name); }
            public void Redo() { log.Add("redo " + name); }
        }

        [Fact]
        public void UndoRedo_WalksTheHistory_AndANewEditDropsTheUndoneOnes()
        {
            var log = new List<string>();
            var manager = new UndoRedoManager();
            manager.AddCommandToHistory(new Step(log, "A"));
            manager.AddCommandToHistory(new Step(log, "B"));
            Assert.False(manager.CanRedo);

            // Undo walks backward: B first, then A, after which nothing is left to undo.
            manager.Undo();
            manager.Undo();
            Assert.False(manager.CanUndo);
            // Redo reapplies A, the oldest undone step.
            manager.Redo();
            manager.AddCommandToHistory(new Step(log, "C"));   // B is dropped
            Assert.False(manager.CanRedo);
            // Undo now goes C, then A; B, dropped when C was added, is never reached again.
            manager.Undo();
            manager.Undo();

            // The trace: undo B, undo A, redo A, then, after C was added, undo C and undo A.
            Assert.Equal(new[] { "undo B", "undo A", "redo A", "undo C", "undo A" }, log);
        }
    }
}
