/*
 * Tests the survey UI wrappers that show plain objects in a property grid through reflection.
 * Project and UnitsObject offer the members the wrappers call by name (IsNull, SetNull, Save and
 * CheckKeyValue). The tests check that edits stay in the wrapper as dirty SurveyProperty values
 * until Save writes them back. Further tests cover the LandXML export settings, the cancel handler
 * tied to a progress dialog, and the labels of coordinate-system choices.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.Gis.Map.Survey.UI.Utils;
using Xunit;

namespace CsTests
{
    public class Part015_SurveyUIUtilsTests
    {
        // A plain survey object of the shape that SurveyBaseExp reaches by reflection.
        public class Project
        {
            /// <summary>
            /// Names that IsNull reports as null. Language starts in the set, so the wrapper should
            /// show it as null, and SetNull adds a name when a null value is saved.
            /// </summary>
            private readonly HashSet<string> nulls = new HashSet<string> { "Language" };
            public string Name { get; set; }
            public string Description { get; set; }
            public string CRC { get; set; }
            public string State { get; set; }
            /// <summary>
            /// Reads 1 but throws on write, so saving this property through reflection fails.
            /// </summary>
            public int LandXmlId { get { return 1; } set { throw new InvalidOperationException("Locked."); } }
            public UnitsObject Units { get; set; }
            /// <summary>
            /// Set by Save, so a test can tell whether the object itself was saved.
            /// </summary>
            public bool Saved;
            public bool IsNull(string name) { return nulls.Contains(name); }
            public void SetNull(string name) { nulls.Add(name); }
            public void Save() { Saved = true; }
            /// <summary>
            /// Called by the wrapper through reflection before a new Name is accepted, which is why
            /// the test sees this ArgumentException inside a TargetInvocationException.
            /// </summary>
            public void CheckKeyValue(object value)
            {
                if (string.IsNullOrEmpty(value as string))
                    throw new ArgumentException("A project needs a name.");
            }
        }

        public class UnitsObject
        {
            public string LinearUnit { get; set; }
            public bool Saved;
            public bool IsNull(string name) { return false; }
            public void Save() { Saved = true; }
        }

        private static Project NewProject()
        {
            // The object holds CRC as a string, yet the wrapper is expected to check new CRC
            // values against Int32.
            return new Project { Name = "Bridge", Description = "North bank", CRC = "7", Units = new UnitsObject { LinearUnit = "meter" } };
        }

        [Fact]
        public void SurveyProjectExp_ReadsEditsAndSavesPlainObject()
        {
            Project project = NewProject();
            SurveyProjectExp exp = new SurveyProjectExp(project);

            Assert.Equal("Bridge", exp.Name.Value);
            Assert.True(exp.Language.IsNull);
            Assert.False(exp.Name.IsDirty);

            exp.Name = new SurveyProperty(false, "Dam");
            exp.CRC = new SurveyProperty(false, "42");
            exp.Units.LinearUnit = new SurveyProperty(false, "foot");
            // Assignments go into the wrapper only; the project keeps its old name until Save.
            Assert.Equal("Bridge", project.Name);

            // Save writes the changed values, including the nested Units value, calls Save on both
            // objects and clears the dirty flags.
            exp.Save();

            Assert.Equal("Dam", project.Name);
            Assert.Equal("42", project.CRC);
            Assert.True(project.Saved);
            Assert.Equal("foot", project.Units.LinearUnit);
            Assert.True(project.Units.Saved);
            Assert.False(exp.Name.IsDirty);
        }

        [Fact]
        public void SurveyProjectExp_ChecksKeyAndTypeBeforeStoring()
        {
            SurveyProjectExp exp = new SurveyProjectExp(NewProject());

            Assert.IsType<ArgumentException>(Assert.Throws<TargetInvocationException>(() => exp.Name = new SurveyProperty(false, "")).InnerException);
            // "12x" fails the Int32 check, and the message names both the value and the type.
            Exception ex = Assert.Throws<Exception>(() => exp.CRC = new SurveyProperty(false, "12x"));
            Assert.Contains("12x", ex.Message);
            Assert.Contains("Int32", ex.Message);
            // A null property is accepted without the type check.
            exp.CRC = new SurveyProperty(true, null);

            // The rejected assignments leave the earlier values in place.
            Assert.Equal("Bridge", exp.Name.Value);
            Assert.True(exp.CRC.IsNull);
        }

        [Fact]
        public void SurveyBaseExp_SavesNullThroughSetNull_AndKeepsFailedWriteDirty()
        {
            Project project = NewProject();
            SurveyProjectExp exp = new SurveyProjectExp(project);
            // Save is expected to pass this to SetNull on the project rather than write null into
            // the property.
            exp.Description = null;                              // clears the value
            exp.LandXmlId = new SurveyProperty(false, 3);        // the object refuses it

            // With true, the failed LandXmlId write does not throw out of Save: Description is
            // still nulled, the project's Save is not called, and LandXmlId stays dirty.
            exp.Save(true);

            Assert.True(project.IsNull("Description"));
            Assert.False(project.Saved);
            Assert.True(exp.LandXmlId.IsDirty);
        }

        [Fact]
        public void PropertyGrid_EditsSurveyProjectThroughConverters()
        {
            Project project = NewProject();
            SurveyProjectExp exp = new SurveyProjectExp(project);
            using (Form form = new Form())
            using (PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Fill, SelectedObject = exp })
            {
                form.Controls.Add(grid);
                form.Show();
                // The wrapper's type converter supplies the grid's property list in a fixed order:
                // Application, CoordinateSystem and Units come last, Name before FileName,
                // Description before TimeStamp.
                PropertyDescriptorCollection props = TypeDescriptor.GetConverter(exp).GetProperties(exp);
                List<string> names = new List<string>();
                foreach (PropertyDescriptor pd in props)
                    names.Add(pd.Name);
                Assert.Equal(new[] { "Application", "CoordinateSystem", "Units" }, names.GetRange(names.Count - 3, 3));
                Assert.True(names.IndexOf("Name") < names.IndexOf("FileName") && names.IndexOf("Description") < names.IndexOf("TimeStamp"));

                PropertyDescriptor crc = props["CRC"];
                // Values go through each descriptor's converter, the same way the grid converts
                // typed text.
                crc.SetValue(exp, crc.Converter.ConvertFromInvariantString("42"));
                PropertyDescriptor state = props["State"];
                // The list starts with an empty choice, so index 3 is the third state, which is
                // saved to the project as "existing".
                TypeConverter.StandardValuesCollection states = state.Converter.GetStandardValues(new Context(state));
                Assert.Equal(5, states.Count);                 // an empty choice and four states
                state.SetValue(exp, states[3]);
                grid.Refresh();
                exp.Save();
            }
            Assert.Equal("42", project.CRC);
            Assert.Equal("existing", project.State);
        }

        /// <summary>
        /// Minimal context that only carries the descriptor; its container, instance and services
        /// are all null.
        /// </summary>
        private class Context : ITypeDescriptorContext
        {
            public Context(PropertyDescriptor pd) { PropertyDescriptor = pd; }
            public PropertyDescriptor PropertyDescriptor { get; private set; }
            public IContainer Container { get { return null; } }
            public object Instance { get { return null; } }
            public void OnComponentChanged() { }
            public bool OnComponentChanging() { return true; }
            public object GetService(Type serviceType) { return null; }
        }

        [Fact]
        public void ExportLandXmlSettings_ForcesXmlFileAndChecksUnits()
        {
            ExportLandXmlSettings settings = new ExportLandXmlSettings();
            // A new settings object is expected to have valid units and version 1.2.
            Assert.True(settings.IsUnitsValid);
            Assert.Equal("1.2", settings.Version.Value);

            // The file name is forced to a .xml extension: it is appended when missing, and an
            // existing extension in any case is rewritten in lower case.
            settings.FileName = new SurveyProperty(false, "survey");
            Assert.Equal("survey.xml", settings.FileName.Value);
            settings.FileName = new SurveyProperty(false, "SURVEY.XML");
            Assert.Equal("SURVEY.xml", settings.FileName.Value);

            PropertyDescriptor version = TypeDescriptor.GetProperties(settings)["Version"];
            // Unlike the project's state list, the version list has no empty choice, so all three
            // entries are versions.
            Assert.Equal(3, version.Converter.GetStandardValues(new Context(version)).Count);   // no empty choice
            PropertyDescriptor unit = TypeDescriptor.GetProperties(settings)["LinearUnit"];
            // An empty string converted through the unit converter gives a SurveyProperty that
            // makes the units invalid.
            settings.LinearUnit = (SurveyProperty)unit.Converter.ConvertFromInvariantString("");
            Assert.False(settings.IsUnitsValid);
        }

        [Fact]
        public void IOCancelHandler_FollowsTheProgressDialogsCancelButton()
        {
            using (Autodesk.Gis.Map.UI.ProgressIndicator progress = new Autodesk.Gis.Map.UI.ProgressIndicator { ShowCancel = true })
            {
                IOCancelHandler handler = new IOCancelHandler(progress);
                // Starting the indicator opens its dialog with the given title as the last open
                // form.
                progress.Start("Import", "Reading points", 0);
                Assert.False(handler.IsOperationCanceled);

                Form dialog = Application.OpenForms[Application.OpenForms.Count - 1];
                Assert.Equal("Import", dialog.Text);
                ((Button)dialog.Controls[1]).PerformClick();
                // The click on the dialog's cancel button reaches the handler, whose flag turns
                // true.
                Assert.True(handler.IsOperationCanceled);

                progress.End();
                // The cancel state survives both ending the progress and releasing it from the
                // handler.
                handler.ReleaseProgress();
                Assert.True(handler.IsOperationCanceled);
            }
        }

        [Fact]
        public void CoordinateSystemComboboxItem_LabelsBySource()
        {
            // Each source type adds its own suffix to the coordinate system name.
            Assert.Equal("UTM33 (drawing)", new CoordinateSystemComboboxItem("UTM33", CoordinateSystemType.DWG).ToString());
            Assert.Equal("UTM33 (last used)", new CoordinateSystemComboboxItem("UTM33", CoordinateSystemType.LastUsed).ToString());
            Assert.Equal("UTM33 (data store)", new CoordinateSystemComboboxItem("UTM33", CoordinateSystemType.DataStore).ToString());
        }
    }
}
