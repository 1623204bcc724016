using System;
using System.IO;
using System.Linq;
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
            File.WriteAllText(Path.Combine(folder, "notes.txt"), "not part of the package");
            string target = Path.Combine(Path.GetTempPath(), "part009_" + Path.GetRandomFileName() + ".content");

            new PublishPartUtils().ZipIntoContentFile(folder, target);

            using (var zip = new ZipFile(target))
            {
                Assert.Equal(new[] { guid + ".png", guid + ".xml" }, zip.Cast<ZipEntry>().Select(e => e.Name).OrderBy(n => n));
            }
        }
    }
}
