/*
 * Reads point-cloud text files through the Leica vector codec's importer and checks points,
 * intensity, colour and the summary info. ReadAll writes a data file and a pointer file into a new
 * temporary folder and opens the pointer. It walks the points from GetFirstPoint through
 * GetNextPoint until null, then closes. The tests cover the pts layout, with and without colour,
 * and the ptx layout with its scan transform.
 */
using System.Collections.Generic;
using System.IO;
using AmberCore.IsdCodecAPI.Common;
using ObreRix;
using Xunit;

namespace CsTests
{
    public class Part006_LeicaReaderTests
    {
        // The importer opens a pointer file whose first line names the point file.
        private static List<Point> ReadAll(string ext, string content, out VectorDataInfo info)
        {
            // A random folder name keeps one run from reading another's files.
            string dir = Path.Combine(Path.GetTempPath(), "part006_" + Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            string data = Path.Combine(dir, "scan" + ext);
            string pointer = Path.Combine(dir, "scan.txt");
            File.WriteAllText(data, content);
            File.WriteAllText(pointer, data + "\n");
            var points = new List<Point>();
            using (IVectorImporter importer = new BelretecLeicaVectorCodec().Importer)
            {
                Assert.True(importer.Open(pointer));
                info = (VectorDataInfo)importer.GetDataInfo();
                // The importer signals the end of the points by returning null.
                for (Point p = importer.GetFirstPoint(); p != null; p = importer.GetNextPoint())
                    points.Add(p);
                importer.Close();
            }
            return points;
        }

        [Fact]
        public void Pts_ReadsPointsIntensityColourAndExtent_SkippingZeroPoints()
        {
            VectorDataInfo info;
            var points = ReadAll(".pts", "3\n1 2 3 -100 10 20 30\n0 0 0 5\n4 -5 6 7\n", out info);

            Assert.Equal(2, points.Count);
            Assert.Equal(1947f, points[0].Intensity);   // negative intensities are moved by 2047
            Assert.Equal(new byte[] { 10, 20, 30 }, new[] { points[0].Red, points[0].Green, points[0].Blue });
            Assert.Equal(new[] { 4.0, -5, 6 }, new[] { points[1].X, points[1].Y, points[1].Z });
            // Count and extent follow the kept points: X from 1 to 4, Y from -5 to 2, Z from 3 to
            // 6. The dropped origin does not pull the extent to zero.
            Assert.Equal(2UL, info.NumOfPoints);
            Assert.Equal(new[] { 1.0, -5, 4, 2 }, new[] { info.Extent.MinX, info.Extent.MinY, info.Extent.MaxX, info.Extent.MaxY });
            Assert.Equal(3.0, info.MinElevation);
            Assert.Equal(6.0, info.MaxElevation);
        }

        [Fact]
        public void Pts_KeepsFullColourChannels()
        {
            VectorDataInfo info;
            Point p = Assert.Single(ReadAll(".pts", "1\n1 2 3 50 255 128 0\n", out info));
            Assert.Equal(new byte[] { 255, 128, 0 }, new[] { p.Red, p.Green, p.Blue });
        }

        [Fact]
        public void Ptx_AppliesTheScanTransform()
        {
            string ptx = "1\n2\n0 0 0\n1 0 0\n0 1 0\n0 0 1\n" +
                         "0 1 0 0\n-1 0 0 0\n0 0 1 0\n10 20 30 1\n" +
                         "1 2 3 0.5\n2 0 1 0.25\n";
            VectorDataInfo info;
            var points = ReadAll(".ptx", ptx, out info);

            Assert.Equal(2, points.Count);
            // rows of the matrix are the images of x, y, z; the last row is the translation
            Assert.Equal(new[] { 8.0, 21, 33 }, new[] { points[0].X, points[0].Y, points[0].Z });
            Assert.Equal(new[] { 10.0, 22, 31 }, new[] { points[1].X, points[1].Y, points[1].Z });
            // The ptx intensity 0.5 is kept as read, with no shift.
            Assert.Equal(0.5f, points[0].Intensity);
        }
    }
}
