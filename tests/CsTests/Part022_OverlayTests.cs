/*
 * Runs Feature.Overlay between a parcel layer and a zone layer for the four overlay types. Each
 * result feature is reduced to its joined attribute values plus its area, so the results compare
 * as plain strings.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.Gis.Map.Workflow.Activities.GeometryEditor;
using NetTopologySuite.IO;
using Xunit;

namespace CsTests
{
    public class Part022_OverlayTests
    {
        private static Feature Polygon(string layer, string name, string wkt)
        {
            var f = new Feature { Geometry = wkt };
            // The attribute key carries the layer name, so a feature built from both layers keeps
            // two values, which join as "P1+Z1".
            f.Attributes[layer + "_Name"] = name;
            return f;
        }

        // Parcels: P1 the square 0..10 (area 100), P2 a triangle below the diagonal of 20..30 (50).
        // Zones: Z1 the square 5..15 (100, a quarter over P1), Z2 a triangle above that diagonal (40.5):
        // its extent overlaps P2's, but they don't meet.
        private static readonly List<Feature> Parcels = new List<Feature>
        {
            Polygon("Parcels", "P1", "POLYGON ((0 0, 10 0, 10 10, 0 10, 0 0))"),
            Polygon("Parcels", "P2", "POLYGON ((20 0, 30 0, 30 10, 20 0))"),
        };
        private static readonly List<Feature> Zones = new List<Feature>
        {
            Polygon("Zones", "Z1", "POLYGON ((5 5, 15 5, 15 15, 5 15, 5 5))"),
            Polygon("Zones", "Z2", "POLYGON ((20 1, 29 10, 20 10, 20 1))"),
        };

        private static string[] Run(OverlayType type)
            => Feature.Overlay(Parcels, Zones, type)
                .Select(f => string.Join("+", f.Attributes.Values) + " " + new WKTReader().Read(f.Geometry).Area.ToString(CultureInfo.InvariantCulture))
                .ToArray();

        [Fact]
        public void Overlay_ClipsTheGeometriesForEachType()
        {
            // P1 and Z1 overlap in the square 5..10, area 25, leaving 75 of each. Z2 is a right
            // triangle with legs of 9, so 9 × 9 / 2 = 40.5, and it stays whole because it never
            // meets P2. Only Union keeps the zone-only pieces, and Erase keeps only what remains
            // of the parcels.
            Assert.Equal(new[] { "P1+Z1 25" }, Run(OverlayType.Intersect));
            Assert.Equal(new[] { "P1+Z1 25", "P1 75", "P2 50" }, Run(OverlayType.Identity));
            Assert.Equal(new[] { "P1+Z1 25", "P1 75", "P2 50", "Z1 75", "Z2 40.5" }, Run(OverlayType.Union));
            Assert.Equal(new[] { "P1 75", "P2 50" }, Run(OverlayType.Erase));
        }
    }
}
