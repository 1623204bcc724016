/*
 * Checks that the generic XML helper writes a part catalogue document to a file and reads it back
 * intact, and that reading gives null for a file that is absent or cut short. The round-trip test
 * builds one part with one connection point and one model property, so each collection read back
 * must hold exactly one item.
 */
using System.Collections.Generic;
using System.IO;
using Autodesk.Aec.Content.XmlUtility;
using Autodesk.Aec.Content.XmlUtility.Model;
using Xunit;

namespace CsTests
{
    public class Part013_XmlUtilityTests
    {
        [Fact]
        public void ContentModel_SavesAndLoadsRoundTrip_WithLocationAsXyzAttributes()
        {
            var cp = new ConnectionPoint(new Point3d(1.5, -2, 3), new Vector3d(0, 0, 1)) { Name = "CP1" };
            cp.Properties.Add(new Property("Diameter", "0.5"));
            var part = new Part { PartSizeID = "P-1", UnitType = "Metric", Industry = "Water", PartType = "Pipe" };
            part.ConnectionPoints.Add(cp);
            part.ModelProperties.Add(new Property("Material", "PVC"));
            // A random name under the temp folder keeps runs from sharing a file, and the finally
            // block deletes it even when an assertion fails.
            string file = Path.Combine(Path.GetTempPath(), "part013_" + Path.GetRandomFileName() + ".xml");
            try
            {
                XmlUtility<RootDocument>.Serialize(new RootDocument("Acme", new List<Part> { part }), file);
                // The location must be written as x, y and z attributes of one Location element,
                // with -2 written as "-2" and not "-2.0", or the pattern would not match.
                Assert.Matches("<Location x=\"1.5\" y=\"-2\" z=\"3\"", File.ReadAllText(file));

                RootDocument back = XmlUtility<RootDocument>.Deserialize(file);
                Assert.Equal("Acme", back.Vendor);
                Part p = Assert.Single(back.Parts);
                Assert.Equal("Pipe", p.PartType);
                ConnectionPoint c = Assert.Single(p.ConnectionPoints);
                Assert.Equal("CP1", c.Name);
                Assert.Equal(new[] { 1.5, -2, 3 }, new[] { c.Location.X, c.Location.Y, c.Location.Z });
                Assert.Equal(1, c.Direction.Z);
                Assert.Equal("0.5", Assert.Single(c.Properties).Value);
                Assert.Equal("PVC", Assert.Single(p.ModelProperties).Value);
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void Deserialize_ReturnsNull_ForMissingOrMalformedFile()
        {
            string file = Path.Combine(Path.GetTempPath(), "part013_" + Path.GetRandomFileName() + ".xml");
            // The file has not been created yet, so this covers the missing-file case before the
            // truncated XML is written to the same path.
            Assert.Null(XmlUtility<RootDocument>.Deserialize(file));
            File.WriteAllText(file, "<RootDocument><Parts>");
            try { Assert.Null(XmlUtility<RootDocument>.Deserialize(file)); }
            finally { File.Delete(file); }
        }
    }
}
