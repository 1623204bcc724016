// Stand-in for the civil host's curve geometry (Autodesk.Civil.DatabaseServices): circular arcs of the
// drawing's radius put between the tangents of an alignment made from a polyline, and elevations on the
// symmetric parabolic vertical curves of a profile's PVIs.
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.Civil.ApplicationServices
{
    public partial class CivilDocument
    {
        /// <summary>The host's setting for alignments made from polylines: radius of the curves between tangents.</summary>
        internal double CurveRadiusBetweenTangents { get; set; }
    }
}

namespace Autodesk.Civil.DatabaseServices
{
    public partial class Alignment
    {
        /// <summary>
        /// Tangents through the points with an arc of the radius at each bend, touching both tangents.
        /// A bend whose arc doesn't fit in the tangent lengths left by the arcs before it stays sharp.
        /// </summary>
        internal void SetTangentsWithCurves(IList<Point2d> points, double radius)
        {
            Entities.items.Clear();
            Point2d from = points[0];
            double used = 0;   // part of the incoming tangent taken by the arc before
            for (int i = 1; i + 1 < points.Count; i++)
            {
                Vector2d vin = points[i] - points[i - 1], vout = points[i + 1] - points[i];
                double delta = Math.Atan2(vin.X * vout.Y - vin.Y * vout.X, vin.X * vout.X + vin.Y * vout.Y);
                double t = radius * Math.Tan(Math.Abs(delta) / 2);
                if (Math.Abs(delta) < 1e-9) { used = 0; continue; }
                if (t > vin.Length - used + 1e-9 || t > vout.Length + 1e-9)
                {
                    if (from.GetDistanceTo(points[i]) > 1e-9) AddLine(from, points[i]);
                    from = points[i]; used = 0; continue;
                }
                Vector2d uin = vin.GetNormal(), uout = vout.GetNormal();
                Point2d tc = points[i] - uin * t;
                if (from.GetDistanceTo(tc) > 1e-9) AddLine(from, tc);
                AddArc(radius, radius * Math.Abs(delta), delta < 0, tc, Math.Atan2(uin.Y, uin.X));
                from = points[i] + uout * t; used = t;
            }
            if (from.GetDistanceTo(points[points.Count - 1]) > 1e-9) AddLine(from, points[points.Count - 1]);
        }
    }

    public partial class AlignmentArc
    {
        /// <summary>Runs the arc the other way (after the alignment was reversed).</summary>
        internal void ReversePiece()
        {
            var c = (CurvePiece)Subs[0].Piece;
            Subs = new List<AlignmentSubEntity> { new AlignmentSubEntityArc(this, new CurvePiece { Start = c.End, StartHeading = c.EndHeading + Math.PI, Length = c.Length, K0 = -c.K0, K1 = -c.K1 }) };
        }
    }

    public partial class Profile
    {
        /// <summary>Elevation on the vertical curve of a PVI (a parabola centred on it) that holds the station.</summary>
        internal bool CurveElevationAt(double station, out double elevation)
        {
            for (int i = 1; i + 1 < PVIs.Count; i++)
            {
                ProfilePVI prev = PVIs[i - 1], p = PVIs[i], next = PVIs[i + 1];
                double l = p.VerticalCurveLength;
                if (l <= 0 || Math.Abs(station - p.Station) > l / 2) continue;
                double gIn = (p.Elevation - prev.Elevation) / (p.Station - prev.Station), gOut = (next.Elevation - p.Elevation) / (next.Station - p.Station);
                double x = station - (p.Station - l / 2);
                elevation = p.Elevation - gIn * l / 2 + gIn * x + (gOut - gIn) * x * x / (2 * l);
                return true;
            }
            elevation = 0;
            return false;
        }
    }
}
