/*
 * Tests packing a part for publishing. A temp folder is filled with files named by the part's
 * GUID, and ZipIntoContentFile or CreateContentFile writes them into a zip-based .content file,
 * which the tests open with SharpZipLib. CreateContentFile takes its target path from HostInput,
 * so those tests feed the path through a StringReader and reset the input in finally. XmlUtility
 * is checked separately, including its false result when the target folder does not exist.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using ICSharpCode.SharpZipLib.Zip;
using WelreRio;
using Xunit;

namespace CsTests
{
    public class Part009_PublishPartTests
    {
        [Fact]
        public void ZipIntoContentFile_PacksOnlyThePartsGuidNamedFiles()
        {
            string folder = PublishPartUtils.CreateTempFolder(Guid.Empty);
            string guid = Guid.NewGuid().ToString();
            File.WriteAllText(Path.Combine(folder, guid + ".xml"), "<RootDocument />");
            File.WriteAllText(Path.Combine(folder, guid + ".png"), "png");
            // Not named after the GUID, so it must be left out of the package.
            File.WriteAllText(Path.Combine(folder, "notes.txt"), "not part of the package");
            string target = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".content");

            new PublishPartUtils().ZipIntoContentFile(folder, target);

            using (var zip = new ZipFile(target))
            {
                // Entry names are sorted, so the assert does not depend on the order in which
                // entries were added.
                Assert.Equal(new[] { guid + ".png", guid + ".xml" }, zip.Cast<ZipEntry>().Select(e => e.Name).OrderBy(n => n));
            }
        }

        [Fact]
        public void CreateContentFile_PacksThePartXmlAndItsThumbnail()
        {
            string folder = PublishPartUtils.CreateTempFolder(Guid.Empty);
            string capture = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".png");
            // A 400 by 100 capture whose packed thumbnail size is checked below.
            using (var bitmap = new Bitmap(400, 100)) bitmap.Save(capture, ImageFormat.Png);
            string target = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".content");
            var part = new PartInformation { Description = "Tee" };
            // The target path is queued as one line of host input, which CreateContentFile reads
            // when it asks for the file name.
            HostInput.Use(new StringReader(target + "\n"));
            try
            {
                new PublishPart(folder).CreateContentFile(part, new PartConnection[0], capture);
            }
            finally
            {
                // Reset even when the call throws, so the queued reader does not carry into other
                // tests.
                HostInput.Use(null);
            }

            using (var zip = new ZipFile(target))
            {
                Assert.Contains("Value=\"Tee\"", new StreamReader(zip.GetInputStream(zip.GetEntry(part.PartGuid + ".xml"))).ReadToEnd());
                using (var thumbnail = Image.FromStream(zip.GetInputStream(zip.GetEntry(part.PartGuid + ".png"))))
                    Assert.Equal(new Size(200, 50), thumbnail.Size);
            }
        }

        [Fact]
        public void XmlUtility_SerializeTellsWhetherTheFileWasWritten()
        {
            string file = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".xml");
            Assert.True(XmlUtility<RootDocument>.Serialize(new RootDocument("Acme", new System.Collections.Generic.List<Part>()), file));
            Assert.Equal("Acme", XmlUtility<RootDocument>.Deserialize(file).Vendor);
            // A file inside a folder that does not exist cannot be written, and Serialize reports
            // this with false rather than throwing.
            Assert.False(XmlUtility<RootDocument>.Serialize(new RootDocument(), Path.Combine(file + ".missing", "part.xml")));
        }

        [Fact]
        public void CreateContentFile_WritesWellFormedXmlUnderAnyCulture()
        {
            string folder = PublishPartUtils.CreateTempFolder(Guid.Empty);
            string target = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".content");
            var part = new PartInformation { Description = "Tee & Wye" };
            var port = new PartConnection { location = new Autodesk.AutoCAD.Geometry.Point3d(1.5, 0, 0), nominalDiameter = 0.25 };
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // German culture writes decimals with a comma, so the asserts below show the numbers
            // are formatted with a point regardless of culture.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            HostInput.Use(new StringReader(target + "\n"));
            try
            {
                // The capture file does not exist, yet the package and its XML entry are still
                // written.
                new PublishPart(folder).CreateContentFile(part, new[] { port }, Path.Combine(folder, "no capture.png"));
            }
            finally
            {
                HostInput.Use(null);
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }

            using (var zip = new ZipFile(target))
            {
                // XDocument.Load throws on malformed XML, so the ampersand in the description must
                // be escaped in the file.
                var xml = System.Xml.Linq.XDocument.Load(zip.GetInputStream(zip.GetEntry(part.PartGuid + ".xml")));
                var values = xml.Descendants("Property").ToDictionary(e => (string)e.Attribute("Name"), e => (string)e.Attribute("Value"));
                Assert.Equal("Tee & Wye", values["DESCRIPTION"]);
                // 0.25 is written with five decimals and a point.
                Assert.Equal("0.25000", values["NOMINAL_DIAMETER"]);
                // 1.5 is written with at least four decimals, so the text starts with 1.5000.
                Assert.StartsWith("1.5000", (string)xml.Descendants("Location").Single().Attribute("x"));
            }
        }
    }
}
