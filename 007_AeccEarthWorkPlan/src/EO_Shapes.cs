using System;

namespace AeccEarthWorkPlan
{
    public partial class EarthWorkConstructionPlanUI
    {
        /// <summary>A plan point.</summary>
        public class EO_Point
        {
            public double x;
            public double y;

            public bool IsEqualPoint(EO_Point pt)
            {
                return EO_General.IsEqual(x, pt.x) && EO_General.IsEqual(y, pt.y);
            }
        }

        /// <summary>
        /// A plan segment from StartPt to EndPt; Bulge is that of the polyline vertex it starts at
        /// (0 for a straight segment).
        /// </summary>
        public class EO_Line
        {
            public EO_Point StartPt = new EO_Point();
            public EO_Point EndPt = new EO_Point();
            public double Bulge;

            public void SetValue(double x1, double y1, double x2, double y2)
            {
                StartPt = new EO_Point { x = x1, y = y1 };
                EndPt = new EO_Point { x = x2, y = y2 };
            }

            public void Reverse()
            {
                EO_Point pt = StartPt;
                StartPt = EndPt;
                EndPt = pt;
                Bulge = -Bulge;
            }

            /// <summary>The same two end points, in either direction.</summary>
            public bool IsEqualLine(EO_Line line)
            {
                return (StartPt.IsEqualPoint(line.StartPt) && EndPt.IsEqualPoint(line.EndPt)) || (StartPt.IsEqualPoint(line.EndPt) && EndPt.IsEqualPoint(line.StartPt));
            }

            /// <summary>
            /// How line goes on from this one's end: 0 it starts there, 1 it ends there (it runs the
            /// other way), -1 it does not touch this one's end.
            /// </summary>
            public short NeighbourRelation(EO_Line line)
            {
                if (EndPt.IsEqualPoint(line.StartPt))
                {
                    return 0;
                }
                if (EndPt.IsEqualPoint(line.EndPt))
                {
                    return 1;
                }
                return -1;
            }

            /// <summary>
            /// Where this segment crosses line (nExtend 0: both as segments, ends included); false
            /// when they are parallel or do not meet.
            /// </summary>
            public bool IntersetWithLine(EO_Line line, int nExtend, ref EO_Point pt)
            {
                double dx1 = EndPt.x - StartPt.x, dy1 = EndPt.y - StartPt.y;
                double dx2 = line.EndPt.x - line.StartPt.x, dy2 = line.EndPt.y - line.StartPt.y;
                double d = dx1 * dy2 - dy1 * dx2;
                if (Math.Abs(d) < 1e-12)
                {
                    return false;
                }
                double t = ((line.StartPt.x - StartPt.x) * dy2 - (line.StartPt.y - StartPt.y) * dx2) / d;
                double u = ((line.StartPt.x - StartPt.x) * dy1 - (line.StartPt.y - StartPt.y) * dx1) / d;
                if (nExtend == 0 && (t < -1e-9 || t > 1 + 1e-9 || u < -1e-9 || u > 1 + 1e-9))
                {
                    return false;
                }
                pt = new EO_Point { x = StartPt.x + t * dx1, y = StartPt.y + t * dy1 };
                return true;
            }

            /// <summary>The points where this segment meets the arc (nExtend 0: as a segment); returns their number.</summary>
            public int IntersetWithArc(EO_Arc arc, int nExtend, ref EO_Point pt1, ref EO_Point pt2)
            {
                double dx = EndPt.x - StartPt.x, dy = EndPt.y - StartPt.y;
                double fx = StartPt.x - arc.CenterX, fy = StartPt.y - arc.CenterY;
                double a = dx * dx + dy * dy, b = 2 * (fx * dx + fy * dy), c = fx * fx + fy * fy - arc.Radius * arc.Radius;
                double disc = b * b - 4 * a * c;
                int nCount = 0;
                if (a < 1e-12 || disc < 0)
                {
                    return 0;
                }
                foreach (double t in new[] { (-b - Math.Sqrt(disc)) / (2 * a), (-b + Math.Sqrt(disc)) / (2 * a) })
                {
                    if (nExtend == 0 && (t < -1e-9 || t > 1 + 1e-9))
                    {
                        continue;
                    }
                    EO_Point pt = new EO_Point { x = StartPt.x + t * dx, y = StartPt.y + t * dy };
                    if (!arc.ContainsAngle(Math.Atan2(pt.y - arc.CenterY, pt.x - arc.CenterX)) || (nCount == 1 && pt.IsEqualPoint(pt1)))
                    {
                        continue;
                    }
                    if (nCount == 0)
                    {
                        pt1 = pt;
                    }
                    else
                    {
                        pt2 = pt;
                    }
                    nCount++;
                }
                return nCount;
            }
        }

        /// <summary>A circular arc, counter-clockwise from StartAngle to EndAngle.</summary>
        public class EO_Arc
        {
            public double CenterX;
            public double CenterY;
            public double Radius;
            public double StartAngle;
            public double EndAngle;

            /// <summary>The arc of a polyline segment from (x1, y1) to (x2, y2) with the given bulge.</summary>
            public void FromLWPolyline(double x1, double y1, double x2, double y2, double dBulge)
            {
                double dx = x2 - x1, dy = y2 - y1;
                double d = Math.Sqrt(dx * dx + dy * dy);
                // The centre lies off the chord's midpoint, on its left for a positive bulge.
                double h = (1 - dBulge * dBulge) / (4 * dBulge);
                CenterX = (x1 + x2) / 2 - h * dy;
                CenterY = (y1 + y2) / 2 + h * dx;
                Radius = d * (1 + dBulge * dBulge) / (4 * Math.Abs(dBulge));
                double a1 = Math.Atan2(y1 - CenterY, x1 - CenterX), a2 = Math.Atan2(y2 - CenterY, x2 - CenterX);
                StartAngle = dBulge > 0 ? a1 : a2;
                EndAngle = dBulge > 0 ? a2 : a1;
            }

            public bool ContainsAngle(double dAngle)
            {
                double span = EndAngle - StartAngle, at = dAngle - StartAngle;
                while (span < 0) span += 2 * Math.PI;
                while (at < 0) at += 2 * Math.PI;
                return at <= span + 1e-9;
            }
        }
    }
}
