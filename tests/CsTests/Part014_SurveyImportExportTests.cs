/*
 * Exercises the survey import and export formats. The LandXML format reads a file's header
 * (project, date, time, units and coordinate system) into a display object, and the ASCII format
 * describes any existing file; both give null for a file they cannot use. TempFile writes the test
 * text to a temporary file, which each test deletes in finally. The last test covers the
 * reflection helpers that read and write a member by name and honour a companion <name>Specified
 * flag.
 */
using System.ComponentModel;
using System.IO;
using Autodesk.Gis.Map.Survey.ImportExport;
using Autodesk.Gis.Map.Survey.ImportExport.ASCII;
using Autodesk.Gis.Map.Survey.ImportExport.LandXml;
using Xunit;

namespace CsTests
{
    public class Part014_SurveyImportExportTests
    {
        /// <summary>
        /// Writes the text to a fresh, randomly named temp file and returns its path; the caller is
        /// responsible for deleting it.
        /// </summary>
        private static string TempFile(string text)
        {
            string file = Path.Combine(Path.GetTempPath(), "part014_" + Path.GetRandomFileName());
            File.WriteAllText(file, text);
            return file;
        }

        [Fact]
        public void LandXmlFormat_ReadsHeaderOfFile()
        {
            string file = TempFile(
                "<?xml version=\"1.0\"?>\n" +
                "<LandXML xmlns=\"http://www.landxml.org/schema/LandXML-1.2\" version=\"1.2\" date=\"2024-03-01\" time=\"10:20:30\">\n" +
                "  <Units><Metric linearUnit=\"meter\" angularUnit=\"decimal degrees\"/></Units>\n" +
                "  <CoordinateSystem name=\"UTM33\" epsgCode=\"32633\"/>\n" +
                "  <Project name=\"Bridge\" desc=\"North bank\"/>\n" +
                "  <CgPoints><CgPoint name=\"1\">10 20 30</CgPoint></CgPoints>\n" +
                "</LandXML>\n");
            try
            {
                var format = new SvIoFormatLandXml("LandXML", SvIoOperationType.Import);
                var info = Assert.IsType<LandXmlInfoDisplay>(format.GetInfoFile(file));
                Assert.Equal("Bridge", info.ProjectName);
                Assert.Equal("North bank", info.ProjectDescription);
                Assert.Equal("2024-03-01", info.Date);
                Assert.Equal("10:20:30", info.Time);
                // The display object is expected to expose a description for each property through
                // TypeDescriptor, which is where a property grid reads it.
                Assert.Equal("Name of the project", TypeDescriptor.GetProperties(info)["ProjectName"].Description);

                // The header is read again through the lower-level reader, which returns the
                // schema objects; Units.Item holds whichever unit element the file has, here
                // Metric.
                LandXMLInfo header = Autodesk.Gis.Map.Survey.ImportExport.Data.LandXML.SvLandXmlIo.GetLandXMLInfo(file);
                var metric = Assert.IsType<MetricInfo>(header.Units.Item);
                Assert.True(metric.IsMetric);
                Assert.Equal("meter", metric.linearUnit);
                Assert.Equal("32633", header.CoordinateSystem.epsgCode);
                // Only units and coordinate system are expected as supported measures, combined as
                // flags.
                Assert.Equal(SvMeasureType.Units | SvMeasureType.CoordinateSystem, format.SupportedMeasures);
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void LandXmlFormat_GivesNullForMissingOrMalformedFile_AndEmptyProjectWithoutProject()
        {
            var format = new SvIoFormatLandXml("LandXML", SvIoOperationType.Import);
            // The text stops inside an unclosed Project element, so parsing fails; null is
            // expected both for this file and for a path that does not exist.
            string file = TempFile("<LandXML xmlns=\"http://www.landxml.org\"><Project");
            try
            {
                Assert.Null(format.GetInfoFile(file));
                Assert.Null(format.GetInfoFile(file + ".missing"));
                // A well-formed root with no Project element: the project name is expected as an
                // empty string, while the absent time attribute stays null.
                File.WriteAllText(file, "<LandXML xmlns=\"http://www.landxml.org\" date=\"2024-03-01\"/>");
                var info = Assert.IsType<LandXmlInfoDisplay>(format.GetInfoFile(file));
                Assert.Equal("", info.ProjectName);
                Assert.Null(info.Time);
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void AsciiFormat_DescribesExistingFile_AndNullForMissing()
        {
            // One comma-separated point row; the test checks only the format label, not the parsed
            // content.
            string file = TempFile("1,100.0,200.0,10.5,TREE\n");
            try
            {
                var format = new SvIoFormatAscii("ASCII", SvIoOperationType.Import);
                var info = Assert.IsType<AsciiInfoDisplay>(format.GetInfoFile(file));
                Assert.Equal("ASCII file format", info.FileFormat);
                Assert.Null(format.GetInfoFile(file + ".missing"));
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void LandXmlUtils_HonourSpecifiedFlagAndFallBackToFirstEnumMember()
        {
            // With ValueSpecified false, the value 2.5 counts as absent and reads as NaN; once the
            // flag is set, 2.5 comes back.
            var withFlag = new Optional { Value = 2.5, ValueSpecified = false };
            Assert.True(double.IsNaN(LandXMLUtils.GetValueAsDouble("Value", withFlag)));
            withFlag.ValueSpecified = true;
            Assert.Equal(2.5, LandXMLUtils.GetValueAsDouble("Value", withFlag));
            Assert.Equal(SvIoOperationType.Export, LandXMLUtils.GetStringValueAsType("Export", typeof(SvIoOperationType)));
            // A name that matches no member falls back to the first enum member, expected here to
            // be Import.
            Assert.Equal(SvIoOperationType.Import, LandXMLUtils.GetStringValueAsType("Unknown", typeof(SvIoOperationType)));
            // Setting a member the object lacks returns false instead of throwing.
            Assert.False(LandXMLUtils.SetValueAsString("Missing", "x", withFlag));
        }

        /// <summary>
        /// Test object that follows the XmlSerializer pattern of a bool &lt;name&gt;Specified
        /// property beside an optional value.
        /// </summary>
        public class Optional
        {
            public double Value { get; set; }
            public bool ValueSpecified { get; set; }
        }
    }
}
