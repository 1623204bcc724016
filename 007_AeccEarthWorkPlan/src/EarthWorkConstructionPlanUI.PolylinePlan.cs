/*
 * Draws an earthwork grid over a boundary polyline and labels the cut and fill between two named
 * surfaces, cell by cell. DrawEarthWorkPline snaps the polyline's bounding box outward to a grid
 * that passes through the given origin, using the setting's X and Y spacing. It draws vertical and
 * horizontal grid lines clipped to the boundary, and keeps each line's sorted hit coordinates in
 * two 1-based Collections that every later pass reads by line index. It then samples both surfaces
 * at the hits, at interior grid nodes and at boundary vertices, storing the node samples and
 * labeling them as elevations or numbered symbols. For each cell it builds the part inside the
 * boundary from side pieces and clipped boundary segments, then gets volumes from prism formulas
 * or from a TIN volume surface that is rebuilt for each column. Per-cell totals feed optional row
 * and column statistics and a symbol elevation table.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AECC.Interop.Land;

namespace AeccEarthWorkPlan
{
    public partial class EarthWorkConstructionPlanUI : Form
    {
        /// <summary>
        /// Returns false without drawing when the inputs fail validation, the TIN volume surface
        /// cannot be created, or the snapped grid has no cell in one direction; it also returns
        /// false, after grid pieces are drawn, when the per-line hit lists do not match the line
        /// counts. Otherwise it returns true once all labels and tables are drawn. oSetting
        /// supplies spacing, layer, label flags and table switches, and nOriX, nOriY fix where the
        /// grid lines fall.
        /// </summary>
        public bool DrawEarthWorkPline(string sBaseSurfName, string sCompareSurfName, AcadLWPolyline oContourPl, ref EO_Setting oSetting, double nOriX, double nOriY, ref ProgressBar CurProgressBar, ref ProgressBar TotalProgressBar)
        {
            // These are non-short-circuit | operators, so every test runs; an empty name, the same
            // surface twice or no polyline ends the call before anything is created.
            if (sBaseSurfName == "" | sCompareSurfName == "" | sBaseSurfName == sCompareSurfName | oContourPl == null)
            {
                return false;
            }
            string sename;
            // Style name passed to CreateTinVolumeSurface here and again whenever the cell pass
            // rebuilds the volume surface.
            string StyleName = "DynCreate_2007%0301";
            // Both surface names joined by @, passed as the last argument to every grid line,
            // point, symbol, volume and table helper below.
            sename = sBaseSurfName + "@" + sCompareSurfName;
            // The surface built here serves the first column of the cell pass; it is deleted after
            // each column and rebuilt at the start of the next.
            AeccTinVolumeSurface oTinVolSurf = CreateTinVolumeSurface(sBaseSurfName, sCompareSurfName, StyleName);
            if (oTinVolSurf == null)
            {
                return false;
            }
            int iMxNo, iMyNo;
            // Cell width and height; every coordinate offset below is divided by these.
            double nDx = oSetting.XSpace;
            double nDy = oSetting.YSpace;
            object objaryVertex, objaryElevation;
            // GetBoundingBox returns the lower-left corner in the first out value and the
            // upper-right corner in the second, so aryVertex holds the minimum and aryElevation
            // the maximum x and y.
            oContourPl.GetBoundingBox(out objaryVertex, out objaryElevation);
            double[] aryVertex = (double[])objaryVertex;
            double minX, minY, maxX, maxY;
            double[] aryElevation = (double[])objaryElevation;
            minX = aryVertex[0];
            minY = aryVertex[1];
            maxX = aryElevation[0];
            maxY = aryElevation[1];
            // Moves minX down onto the grid through nOriX: floor the distance in cells, then add
            // one cell when minX was off-grid, so the snapped edge never lies right of the box.
            // With nOriX = 100, minX = 12.3, nDx = 5: 87.7 / 5 = 17.54 floors to 17, 12.3 + 85 =
            // 97.3 is not 100, so iMxNo becomes 18 and minX becomes 100 − 90 = 10.
            iMxNo = (int)Conversion.Int((nOriX - minX) / nDx);
            // The same for minY against nOriY; Conversion.Int floors, so an origin left of or
            // below the box snaps correctly too (nOriX = 0, minX = 12.3 gives −3, then −2, and
            // minX = 10).
            iMyNo = (int)Conversion.Int((nOriY - minY) / nDy);
            if (!EO_General.IsEqual(nOriX, minX + iMxNo * nDx))
            {
                iMxNo = iMxNo + 1;
            }
            if (!EO_General.IsEqual(nOriY, minY + iMyNo * nDy))
            {
                iMyNo = iMyNo + 1;
            }
            minX = nOriX - iMxNo * nDx;
            minY = nOriY - iMyNo * nDy;
            // iMxNo now becomes the number of whole cells from the snapped minX to maxX, rounded
            // up. With minX = 10, maxX = 31, nDx = 5: 21 / 5 floors to 4, 10 + 20 = 30 is not 31,
            // so iMxNo = 5 and maxX is pushed out to 35.
            iMxNo = (int)Conversion.Int((maxX - minX) / nDx);
            iMyNo = (int)Conversion.Int((maxY - minY) / nDy);
            if (!EO_General.IsEqual(maxX, minX + iMxNo * nDx))
            {
                iMxNo = iMxNo + 1;
            }
            if (!EO_General.IsEqual(maxY, minY + iMyNo * nDy))
            {
                iMyNo = iMyNo + 1;
            }
            // From here minX..maxX and minY..maxY span exactly iMxNo by iMyNo cells, which gives
            // iMxNo + 1 vertical and iMyNo + 1 horizontal grid lines.
            maxX = minX + iMxNo * nDx;
            maxY = minY + iMyNo * nDy;
            // A box that snaps to fewer than one cell in either direction, such as a zero-width
            // box lying on a grid line, ends the call.
            if (iMxNo < 1 | iMyNo < 1)
            {
                return false;
            }
            int i, j, k, l;
            double[] dptLnStart, aryPtIntersect;
            string sGridLineLayerName;
            int iNearArithmeticFlag, iLabelPointFlag, iLabelVolumeFlag, iLabelSymbolFlag;
            AcadLWPolyline oLnGridLine, oLnGridLine2;
            // This one color is applied to every grid piece drawn below.
            AcadAcCmColor oGridLineColor = GetGridLineColor();
            dptLnStart = new double[4];
            int iGridLines;
            int iAngleInsertVerStatsTable;
            int iAngleInsertHorStatsTable;
            Collection colMx = new Collection();
            Collection colMx2 = new Collection();
            // iAngleInsertVerStatsTable is reused as the step through a sorted hit list: 2 walks
            // disjoint pairs and 1 walks every consecutive pair.
            iAngleInsertVerStatsTable = 1;
            sGridLineLayerName = oSetting.GridLineLayerName;
            iNearArithmeticFlag = oSetting.NearArithmeticFlag;
            iLabelPointFlag = oSetting.LabelPointFlag;
            iLabelVolumeFlag = oSetting.LabelVolumeFlag;
            iLabelSymbolFlag = oSetting.LabelSymbolFlag;
            // Upper bound of the polyline's flat x,y coordinate array, which is 2 × vertex count −
            // 1. Four vertices give 7, and loops that step by 2 up to iGridLines − 1 visit offsets
            // 0, 2, 4 and 6, one x per vertex.
            iGridLines = Information.UBound((Array)oContourPl.Coordinates, 1);
            // One tick for each vertical and each horizontal grid line, used by each line pass.
            CurProgressBar.Maximum = iMxNo + iMyNo + 2;
            // Two line passes plus twice the cell count; the statistics switches add the cell
            // count, a term per table, and two more ticks when symbol labels are on. The bar is
            // set to its maximum on return.
            TotalProgressBar.Maximum = 2 * (iMxNo + iMyNo + 2) + 2 * (iMxNo * iMyNo);
            if (oSetting.DrawHorVerStatTable | oSetting.DrawStatGridSpace)
            {
                TotalProgressBar.Maximum += iMxNo * iMyNo + (iLabelPointFlag == 1 ? 2 : 0);
                if (oSetting.DrawStatGridSpace)
                {
                    TotalProgressBar.Maximum += iMxNo + iMyNo + 4;
                }
                if (oSetting.DrawHorVerStatTable)
                {
                    TotalProgressBar.Maximum += iMxNo + iMyNo + 4;
                }
            }
            CurProgressBar.Value = 0;
            TotalProgressBar.Value = 0;
            double[] aryTemp = null;
            // Vertical pass: for each grid x, draw a full-height line, intersect it with the
            // boundary and keep only the pieces between hits. The sorted hit y values go into
            // colMx, one entry per line.
            for (i = 0; i <= iMxNo; i++)
            {
                dptLnStart[0] = minX + i * nDx;
                dptLnStart[1] = minY;
                dptLnStart[2] = minX + i * nDx;
                dptLnStart[3] = maxY;
                // The full-height line is drawn at the polyline's elevation so IntersectWith has
                // an entity to test against; it is deleted once the hits are read.
                oLnGridLine = EO_General.AddGridLine(dptLnStart, oContourPl.Elevation, sGridLineLayerName, sename);
                oLnGridLine.TrueColor = oGridLineColor;
                // When grid_line is false the pieces are still created but hidden, so intersection
                // and clipping behave the same either way.
                if (!grid_line)
                {
                    oLnGridLine.Visible = false;
                }
                // Extend option 0 intersects without extending either entity; the result is a flat
                // array of x, y, z triples.
                aryPtIntersect = (double[])oContourPl.IntersectWith(oLnGridLine, 0);
                // iAngleInsertHorStatsTable holds the hit array's upper bound here; a value above
                // 0 means at least one triple came back.
                iAngleInsertHorStatsTable = Information.UBound(aryPtIntersect, 1);
                if (iAngleInsertHorStatsTable > 0)
                {
                    int nTempCount = 0;
                    // Takes the y of each triple, at offset 1.
                    for (j = 0; j <= iAngleInsertHorStatsTable - 2; j = j + 3)
                    {
                        EO_General.AddDouble(ref aryTemp, ref nTempCount, aryPtIntersect[j + 1]);
                    }
                    // The code below reads aryTemp[0] and aryTemp[nTempCount − 1] as the lowest
                    // and highest hit, and pairs neighbours, so it depends on this sorted order.
                    EO_General.QuickSort(ref aryTemp, -2, -2);
                    if (nTempCount > 0)
                    {
                        // A boundary vertex lying exactly on this line, but not at the lowest or
                        // highest hit, gets its hit duplicated. The list grows by one, the values
                        // from the match upward shift one slot, and the vertex y fills two
                        // neighbouring slots. Hits [2, 5, 9] with a vertex at y = 5 become [2, 5,
                        // 5, 9], which changes the count's parity and so the pairing step chosen
                        // below.
                        for (k = 0; k <= iGridLines - 1; k = k + 2)
                        {
                            if (EO_General.IsEqual(((double[])oContourPl.Coordinates)[k], minX + i * nDx) && EO_General.IsNotEqual(((double[])oContourPl.Coordinates)[k + 1], aryTemp[0]) & EO_General.IsNotEqual(((double[])oContourPl.Coordinates)[k + 1], aryTemp[nTempCount - 1]))
                            {
                                int index = -1;
                                for (l = 0; l <= nTempCount - 1; l++)
                                {
                                    if (EO_General.IsEqual(((double[])oContourPl.Coordinates)[k + 1], aryTemp[l]))
                                    {
                                        index = l;
                                        break;
                                    }
                                }
                                if (index >= 0)
                                {
                                    // Utils.CopyArray copies the old values into the new array
                                    // that is one slot longer, in the manner of ReDim Preserve.
                                    aryTemp = (double[])Utils.CopyArray(aryTemp, new double[nTempCount + 1]);
                                    for (l = nTempCount; l >= index + 1; l=l-1)
                                    {
                                        aryTemp[l] = aryTemp[l - 1];
                                    }
                                    nTempCount += 1;
                                }
                            }
                        }
                        // The full-height line is removed, so only the pieces drawn next stay in
                        // the drawing.
                        oLnGridLine.Delete();
                        // An even count is read as disjoint entry/exit pairs with step 2; an odd
                        // count draws every consecutive gap with step 1. Hits [1, 3, 6, 8] keep
                        // 1–3 and 6–8; hits [1, 3, 6] keep 1–3 and 3–6.
                        iAngleInsertVerStatsTable = nTempCount % 2 == 0 ? 2 : 1;
                        for (j = 0; j <= nTempCount - 2; j += iAngleInsertVerStatsTable)
                        {
                            dptLnStart[1] = aryTemp[j];
                            dptLnStart[3] = aryTemp[j + 1];
                            oLnGridLine = EO_General.AddGridLine(dptLnStart, oContourPl.Elevation, sGridLineLayerName, sename);
                            oLnGridLine.TrueColor = oGridLineColor;
                            if (!grid_line)
                            {
                                oLnGridLine.Visible = false;
                            }
                            // Only the drawn pieces are rotated, after the hits were taken, so all
                            // grid arithmetic stays in unrotated coordinates.
                            if (rotation_angle_value != 0)
                            {
                                oLnGridLine.Rotate(Utilities.BasePoint, rotation_angle_value);
                            }
                        }
                        // colMx keeps a reference to aryTemp; later passes read it back by 1-based
                        // index i + 1.
                        colMx.Add(aryTemp);
                    }
                }
                else
                {
                    oLnGridLine.Delete();
                    // A line with no hit still gets a DBNull entry so that collection index i + 1
                    // keeps matching grid line i; later reads with as double[] turn it into null.
                    colMx.Add(DBNull.Value);
                }
                CurProgressBar.Value += 1;
                TotalProgressBar.Value += 1;
            }
            double[] aryTemp2 = null;
            // Horizontal pass, mirroring the vertical one: it collects the sorted hit x values
            // (offset 0 of each triple) into colMx2.
            for (i = 0; i <= iMyNo; i++)
            {
                dptLnStart[0] = minX;
                dptLnStart[1] = minY + i * nDy;
                dptLnStart[2] = maxX;
                dptLnStart[3] = minY + i * nDy;
                oLnGridLine2 = EO_General.AddGridLine(dptLnStart, oContourPl.Elevation, sGridLineLayerName, sename);
                oLnGridLine2.TrueColor = oGridLineColor;
                if (!grid_line)
                {
                    oLnGridLine2.Visible = false;
                }
                aryPtIntersect = (double[])oContourPl.IntersectWith(oLnGridLine2, 0);
                iAngleInsertHorStatsTable = Information.UBound(aryPtIntersect, 1);
                if (iAngleInsertHorStatsTable > 0)
                {
                    int nTempCount = 0;
                    for (j = 0; j <= iAngleInsertHorStatsTable - 2; j = j + 3)
                    {
                        EO_General.AddDouble(ref aryTemp2, ref nTempCount, aryPtIntersect[j]);
                    }
                    EO_General.QuickSort(ref aryTemp2, -2, -2);
                    if (nTempCount > 0)
                    {
                        // Same vertex duplication, for vertices whose y lies on this horizontal
                        // line and whose x is not an end hit.
                        for (k = 0; k <= iGridLines - 1; k = k + 2)
                        {
                            if (EO_General.IsEqual(((double[])oContourPl.Coordinates)[k + 1], minY + i * nDy) && EO_General.IsNotEqual(((double[])oContourPl.Coordinates)[k], aryTemp2[0]) & EO_General.IsNotEqual(((double[])oContourPl.Coordinates)[k], aryTemp2[nTempCount - 1]))
                            {
                                int index = -1;
                                for (l = 0; l <= nTempCount - 1; l++)
                                {
                                    if (EO_General.IsEqual(((double[])oContourPl.Coordinates)[k], aryTemp2[l]))
                                    {
                                        index = l;
                                        break;
                                    }
                                }
                                if (index >= 0)
                                {
                                    aryTemp2 = (double[])Utils.CopyArray(aryTemp2, new double[nTempCount + 1]);
                                    for (l = nTempCount; l >= index + 1; l=l-1)
                                    {
                                        aryTemp2[l] = aryTemp2[l - 1];
                                    }
                                    nTempCount += 1;
                                }
                            }
                        }
                        oLnGridLine2.Delete();
                        iAngleInsertVerStatsTable = nTempCount % 2 == 0 ? 2 : 1;
                        for (j = 0; j <= nTempCount - 2; j += iAngleInsertVerStatsTable)
                        {
                            dptLnStart[0] = aryTemp2[j];
                            dptLnStart[2] = aryTemp2[j + 1];
                            oLnGridLine2 = EO_General.AddGridLine(dptLnStart, oContourPl.Elevation, sGridLineLayerName, sename);
                            oLnGridLine2.TrueColor = oGridLineColor;
                            if (!grid_line)
                            {
                                oLnGridLine2.Visible = false;
                            }
                            if (rotation_angle_value != 0)
                            {
                                oLnGridLine2.Rotate(Utilities.BasePoint, rotation_angle_value);
                            }
                        }
                        colMx2.Add(aryTemp2);
                    }
                }
                else
                {
                    oLnGridLine2.Delete();
                    colMx2.Add(DBNull.Value);
                }
                CurProgressBar.Value += 1;
                TotalProgressBar.Value += 1;
            }
            // Each grid line must have given exactly one entry, array or DBNull, or the
            // index-based reads below would be misaligned; the call then returns false with the
            // grid pieces already drawn.
            if (!(colMx.Count == iMxNo + 1) | !(colMx2.Count == iMyNo + 1))
            {
                return false;
            }
            // Per grid node at column i, row j: [0] is 1 once sampled, [1] GetZ and [2] CompareZ
            // from the two surfaces, and [3] is 1 when the sample sat exactly on the node and 0
            // when it was an off-node point in that node's row or column band.
            double[,,] aryGridInfo = new double[iMxNo + 1, iMyNo + 1, 4];
            // Per-cell cut totals go in aryGridAreaInfo and fill totals in aryGridAreaInfo_r; the
            // cell pass fills them and the statistics sum them.
            double[,] aryGridAreaInfo = new double[iMxNo, iMyNo];
            double[,] aryGridAreaInfo_r = new double[iMxNo, iMyNo];
            double dCellMinX = 0, dCellMinY = 0, dCellMaxX = 0, dCellMaxY = 0;
            AeccSurface oBaseSurf = EWPApplication.AeccXDocument.Surfaces[sBaseSurfName];
            AeccSurface oCompareSurf = EWPApplication.AeccXDocument.Surfaces[sCompareSurfName];
            bool flag;
            double GetZ, CompareZ;
            string sSymbol;
            int icount;
            double dSeed;
            string[] aryElevationInfo = new string[3];
            // Rows of [symbol, GetZ, CompareZ] strings for points labeled by symbol, drawn as a
            // table at the end.
            Collection oElevationTable = new Collection();
            GetZ = 0;
            CompareZ = 0;
            icount = 1;
            // When a sample fails it is retried once this far along the line: up from a lower or
            // left end, down from an upper or right end, and down from an interior node.
            dSeed = 0.08;
            CurProgressBar.Maximum = iMxNo + iMyNo + 2;
            CurProgressBar.Value = 0;
            // Sampling pass along vertical lines: for each inside span, sample both ends and every
            // grid node strictly between them.
            for (i = 0; i <= iMxNo; i++)
            {
                int n = 0;
                // With iLabelSymbolFlag 1, symbol numbering restarts at 1 on each line; otherwise
                // it runs on across lines and into the horizontal pass.
                if (iLabelSymbolFlag == 1)
                {
                    icount = 1;
                }
                dCellMinX = minX + i * nDx;
                // Reads this line's hits back; a DBNull entry becomes null and leaves n at 0, so
                // no span is walked.
                aryTemp = colMx[i + 1] as double[];
                if (aryTemp != null)
                {
                    // n is the upper bound, one less than the hit count, so an odd n means an even
                    // count.
                    n = Information.UBound(aryTemp, 1);
                }
                // The same parity rule used for drawing, so sampling walks the same spans that
                // were drawn.
                iAngleInsertVerStatsTable = n % 2 == 1 ? 2 : 1;
                for (j = 0; j <= n - 1; j += iAngleInsertVerStatsTable)
                {
                    double y1 = aryTemp[j];
                    double y2 = aryTemp[j + 1];
                    // y0 is the first grid y strictly above y1. With minY = 0 and nDy = 5, y1 = 3
                    // gives 5, while y1 = 5 gives 10 because the node at 5 is the endpoint itself.
                    double y0 = minY + Conversion.Int((y1 - minY) / nDy + 1) * nDy;
                    // cishu is the number of grid nodes from y0 up to the highest grid y strictly
                    // below y2. With maxY = 20, nDy = 5, y2 = 17 that top node is 15, so (15 − 5)
                    // / 5 + 1 = 3 and k = 1..3 gives 5, 10, 15. k = −1 and k = 0 give the two
                    // endpoints first.
                    int cishu = (int)Conversion.Int((maxY - Conversion.Int((maxY - y2) / nDy + 1) * nDy - y0) / nDy) + 1;
                    for (k = -1; k <= cishu; k++)
                    {
                        double dY;
                        if (k == -1)
                        {
                            dY = aryTemp[j];
                        }
                        else if (k == 0)
                        {
                            dY = aryTemp[j + 1];
                        }
                        else
                        {
                            dY = y0 + (k - 1) * nDy;
                        }
                        // & binds tighter than |. With step 2 every point is sampled; with step 1
                        // neighbouring spans share an end, so after the first span the lower end
                        // (k = −1) is skipped as the previous span's upper end.
                        if (iAngleInsertVerStatsTable == 2 | iAngleInsertVerStatsTable == 1 & (j == 0 | j > 0 & k >= 0))
                        {
                            flag = GetElevationAtXY(ref oBaseSurf, ref oCompareSurf, dCellMinX, dY, ref GetZ, ref CompareZ);
                            if (!flag)
                            {
                                flag = GetElevationAtXY(ref oBaseSurf, ref oCompareSurf, dCellMinX, dY + (k == -1 ? dSeed : -dSeed), ref GetZ, ref CompareZ);
                            }
                            if (flag)
                            {
                                // nn is the row of the node at or below dY, and an off-node sample
                                // is stored in that node's slot with [3] = 0. The endpoints run
                                // before the interior nodes, so a node sampled later in the same
                                // span can replace an off-node endpoint that shares its slot.
                                int nn = (int)Conversion.Int((dY - minY) / nDy);
                                bool bflag = EO_General.IsEqual(dY, minY + nDy * nn);
                                aryGridInfo[i, nn, 0] = 1;
                                aryGridInfo[i, nn, 1] = GetZ;
                                aryGridInfo[i, nn, 2] = CompareZ;
                                aryGridInfo[i, nn, 3] = bflag ? 1 : 0;
                                // Flag 0 labels every sample with its elevations, and flags 1 and
                                // 2 label only exact nodes that way. For an off-node sample, flag
                                // 1 draws a numbered symbol and adds a table row, while flag 2
                                // leaves it unlabeled.
                                if (iLabelPointFlag == 0 | ((iLabelPointFlag == 1 | iLabelPointFlag == 2) & bflag))
                                {
                                    LabelPoint(dCellMinX, dY, GetZ, CompareZ, ref oSetting, sename);
                                }
                                else if (iLabelPointFlag == 1 & !bflag)
                                {
                                    // GetSymbolNumber receives true, false in this pass, false,
                                    // false in the horizontal pass and false, true for vertices.
                                    sSymbol = GetSymbolNumber(i, icount, iLabelSymbolFlag, true, false);
                                    aryElevationInfo = new string[3];
                                    aryElevationInfo[0] = sSymbol;
                                    aryElevationInfo[1] = GetZ.ToString();
                                    aryElevationInfo[2] = CompareZ.ToString();
                                    oElevationTable.Add(aryElevationInfo);
                                    icount += 1;
                                    LabelPtSymbol(dCellMinX, dY, sSymbol, ref oSetting, sename);
                                }
                            }
                        }
                    }
                }
                CurProgressBar.Value += 1;
                TotalProgressBar.Value += 1;
            }
            double[] aryTemp2_local;
            int n2;
            double dX = 0;
            // Sampling pass along horizontal lines: only the two ends of each span are sampled,
            // since the nodes between them lie on vertical lines handled above.
            for (i = 0; i <= iMyNo; i++)
            {
                n2 = 0;
                if (iLabelSymbolFlag == 1)
                {
                    icount = 1;
                }
                dCellMinY = minY + i * nDy;
                aryTemp2_local = colMx2[i + 1] as double[];
                if (aryTemp2_local != null)
                {
                    n2 = Information.UBound(aryTemp2_local, 1);
                }
                iAngleInsertVerStatsTable = n2 % 2 == 1 ? 2 : 1;
                for (j = 0; j <= n2 - 1; j += iAngleInsertVerStatsTable)
                {
                    double x1 = aryTemp2_local[j];
                    double x2 = aryTemp2_local[j + 1];
                    // k = 1 takes the left end x1 and k = 2 the right end x2.
                    for (k = 1; k <= 2; k++)
                    {
                        if (k == 1)
                        {
                            dX = x1;
                        }
                        else if (k == 2)
                        {
                            dX = x2;
                        }
                        // nn is the column of the node at or left of dX; the slot is
                        // aryGridInfo[nn, i], with i as this line's row.
                        int nn = (int)Conversion.Int((dX - minX) / nDx);
                        bool bflag = EO_General.IsEqual(dX, minX + nDx * nn);
                        // This groups as (slot not yet an exact node, or slot an exact node and
                        // this end off-node) && (step 2, or step 1 and not the shared left end of
                        // a later span). An exact node already taken by the vertical pass is thus
                        // neither sampled nor labeled again.
                        if (EO_General.IsNotEqual(aryGridInfo[nn, i, 3], 1) | (EO_General.IsEqual(aryGridInfo[nn, i, 3], 1) & !bflag) && iAngleInsertVerStatsTable == 2 | iAngleInsertVerStatsTable == 1 & (j == 0 | j > 0 & k > 1))
                        {
                            flag = GetElevationAtXY(ref oBaseSurf, ref oCompareSurf, dX, dCellMinY, ref GetZ, ref CompareZ);
                            if (!flag)
                            {
                                flag = GetElevationAtXY(ref oBaseSurf, ref oCompareSurf, dX + (k == 1 ? dSeed : -dSeed), dCellMinY, ref GetZ, ref CompareZ);
                            }
                            if (flag)
                            {
                                aryGridInfo[nn, i, 0] = 1;
                                aryGridInfo[nn, i, 1] = GetZ;
                                aryGridInfo[nn, i, 2] = CompareZ;
                                aryGridInfo[nn, i, 3] = bflag ? 1 : 0;
                                if (iLabelPointFlag == 0 | ((iLabelPointFlag == 1 | iLabelPointFlag == 2) & bflag))
                                {
                                    LabelPoint(dX, dCellMinY, GetZ, CompareZ, ref oSetting, sename);
                                }
                                else if (iLabelPointFlag == 1 & !bflag)
                                {
                                    sSymbol = GetSymbolNumber(i, icount, iLabelSymbolFlag, false, false);
                                    aryElevationInfo = new string[3];
                                    aryElevationInfo[0] = sSymbol;
                                    aryElevationInfo[1] = GetZ.ToString();
                                    aryElevationInfo[2] = CompareZ.ToString();
                                    oElevationTable.Add(aryElevationInfo);
                                    icount += 1;
                                    LabelPtSymbol(dX, dCellMinY, sSymbol, ref oSetting, sename);
                                }
                            }
                        }
                    }
                }
                CurProgressBar.Value += 1;
                TotalProgressBar.Value += 1;
            }
            // Vertex pass: numbering restarts at 1. A vertex is sampled only when it lies off both
            // a vertical and a horizontal grid line, because a vertex on a grid line sits where
            // the line passes already collect samples.
            icount = 1;
            double x00;
            double y00;
            for (i = 0; i <= iGridLines - 1; i = i + 2)
            {
                x00 = ((double[])oContourPl.Coordinates)[i];
                y00 = ((double[])oContourPl.Coordinates)[i + 1];
                // mm and nn are the column and row at or below the vertex; the exactness tests
                // tell whether it sits on a grid line.
                int mm = (int)Conversion.Int((x00 - minX) / nDx);
                int nn = (int)Conversion.Int((y00 - minY) / nDy);
                if (EO_General.IsNotEqual(x00, minX + mm * nDx) & EO_General.IsNotEqual(y00, minY + nn * nDy))
                {
                    bool bflag = GetElevationAtXY(ref oBaseSurf, ref oCompareSurf, x00, y00, ref GetZ, ref CompareZ);
                    if (bflag)
                    {
                        // Only flags 0 and 1 label vertices; with flag 2 a vertex is sampled but
                        // not labeled.
                        if (iLabelPointFlag == 0)
                        {
                            LabelPoint(x00, y00, GetZ, CompareZ, ref oSetting, sename);
                        }
                        else if (iLabelPointFlag == 1)
                        {
                            // The index passed here is i, the vertex's x offset in the coordinate
                            // array (0, 2, 4, ...), not the vertex number.
                            sSymbol = GetSymbolNumber(i, icount, iLabelSymbolFlag, false, true);
                            aryElevationInfo = new string[3];
                            aryElevationInfo[0] = sSymbol;
                            aryElevationInfo[1] = GetZ.ToString();
                            aryElevationInfo[2] = CompareZ.ToString();
                            oElevationTable.Add(aryElevationInfo);
                            icount += 1;
                            LabelPtSymbol(x00, y00, sSymbol, ref oSetting, sename);
                        }
                    }
                }
            }
            // oLineJn holds the boundary as EO_Line segments in vertex order, ready to be clipped
            // into each cell below.
            Collection oLineJn = new Collection();
            // This turns the boundary into EO_Line segments carrying the bulge of each start
            // vertex. The closing segment below takes the bulge of the last vertex.
            for (i = 0; i <= iGridLines - 3; i = i + 2)
            {
                EO_Line oSegLn = new EO_Line();
                oSegLn.SetValue(((double[])oContourPl.Coordinates)[i], ((double[])oContourPl.Coordinates)[i + 1], ((double[])oContourPl.Coordinates)[i + 2], ((double[])oContourPl.Coordinates)[i + 3]);
                // GetBulge takes a vertex index, i / 2 for coordinate offset i.
                oSegLn.Bulge = oContourPl.GetBulge(i / 2);
                oLineJn.Add(oSegLn);
            }
            if (oContourPl.Closed)
            {
                EO_Line oSegLn = new EO_Line();
                oSegLn.SetValue(((double[])oContourPl.Coordinates)[iGridLines - 1], ((double[])oContourPl.Coordinates)[iGridLines], ((double[])oContourPl.Coordinates)[0], ((double[])oContourPl.Coordinates)[1]);
                // (iGridLines − 1) / 2 is the last vertex; four vertices give (7 − 1) / 2 = 3.
                oSegLn.Bulge = oContourPl.GetBulge((iGridLines - 1) / 2);
                oLineJn.Add(oSegLn);
            }
            // Cell pass, one tick per cell.
            CurProgressBar.Maximum = iMxNo * iMyNo;
            CurProgressBar.Value = 0;
            // Collects entities returned by GetVolumeEWPline2006; they are deleted only after
            // every cell is done.
            Collection oColPlinePoint = new Collection();
            EO_Arc oBulgeArc = null;
            double[] aryPtArray = null;
            double dCutVol = 0;
            double dFillVol = 0;
            double[] aryPlinePts = new double[4];
            AcadLWPolyline oPlPt = null;
            // Only slots 1 to 4 are used, holding CompareZ − GetZ at the cell corners for the
            // prism formulas.
            double[] aryCloseCoordinates = new double[5];
            // Cells are visited column by column, from bottom to top within each column.
            for (i = 0; i <= iMxNo - 1; i++)
            {
                // The surface is deleted at the end of every column, so each column after the
                // first builds a new one here.
                if (oTinVolSurf == null)
                {
                    oTinVolSurf = CreateTinVolumeSurface(sBaseSurfName, sCompareSurfName, StyleName);
                }
                int Count1 = 0;
                int Count2 = 0;
                dCellMinX = minX + i * nDx;
                dCellMaxX = dCellMinX + nDx;
                // The column's left side is grid line i (collection index i + 1) and its right
                // side is line i + 1. Count1 and Count2 are upper bounds, so 0 means at most one
                // hit and therefore no span.
                aryTemp = colMx[i + 1] as double[];
                aryTemp2 = colMx[i + 2] as double[];
                if (aryTemp != null)
                {
                    Count1 = Information.UBound(aryTemp, 1);
                }
                if (aryTemp2 != null)
                {
                    Count2 = Information.UBound(aryTemp2, 1);
                }
                for (j = 0; j <= iMyNo - 1; j++)
                {
                    Collection oSpatialLines = new Collection();
                    // Side flags for left (11), right (12), top (21) and bottom (22): −1 means no
                    // span reaches the side, 0 that part of it is inside and 1 that all of it is
                    // inside. bl switches the cell to its full rectangle.
                    int Count1_1 = 0, Count2_1 = 0, iSide11 = -1, iSide12 = -1, iSide21 = -1, iSide22 = -1;
                    bool bl = false;
                    dCellMinY = minY + j * nDy;
                    dCellMaxY = dCellMinY + nDy;
                    // The top side is horizontal line j + 1 (collection index j + 2) and the
                    // bottom side is line j (index j + 1).
                    aryTemp2_local = colMx2[j + 2] as double[];
                    var temp = colMx2[j + 1] as double[];
                    if (aryTemp2_local != null)
                    {
                        Count1_1 = Information.UBound(aryTemp2_local, 1);
                    }
                    if (temp != null)
                    {
                        Count2_1 = Information.UBound(temp, 1);
                    }
                    // Left side, where x1 and x2 hold y values. Each span is clipped to the cell's
                    // y range and added as a piece running top to bottom; with the other three
                    // sides the pieces run counterclockwise around the cell.
                    if (Count1 > 0)
                    {
                        iAngleInsertVerStatsTable = Count1 % 2 == 1 ? 2 : 1;
                        for (k = 0; k <= Count1 - 1; k = k + iAngleInsertVerStatsTable)
                        {
                            EO_Line oLn = new EO_Line();
                            double x1 = aryTemp[k];
                            double x2 = aryTemp[k + 1];
                            bool minInSpan = EO_General.IsBetween(dCellMinY, x1, x2);
                            bool maxInSpan = EO_General.IsBetween(dCellMaxY, x1, x2);
                            // A span that covers both cell edges makes the whole side inside, and
                            // the scan of this side stops there.
                            if (minInSpan & maxInSpan)
                            {
                                iSide11 = 1;
                                oLn.SetValue(dCellMinX, dCellMaxY, dCellMinX, dCellMinY);
                                oSpatialLines.Add(oLn);
                                break;
                            }
                            else if (minInSpan)
                            {
                                iSide11 = 0;
                                oLn.SetValue(dCellMinX, x2, dCellMinX, dCellMinY);
                                oSpatialLines.Add(oLn);
                            }
                            else if (maxInSpan)
                            {
                                iSide11 = 0;
                                oLn.SetValue(dCellMinX, dCellMaxY, dCellMinX, x1);
                                oSpatialLines.Add(oLn);
                            }
                            else
                            {
                                // Otherwise the span counts only when it lies within the cell's
                                // range, either wholly or with one end on the matching cell edge.
                                bool startInCell = EO_General.IsBetween(x1, dCellMinY, dCellMaxY);
                                bool endInCell = EO_General.IsBetween(x2, dCellMinY, dCellMaxY);
                                if ((startInCell & endInCell) | (startInCell & EO_General.IsEqual(x2, dCellMaxY)) | (endInCell & EO_General.IsEqual(x1, dCellMinY)))
                                {
                                    iSide11 = 0;
                                    oLn.SetValue(dCellMinX, x2, dCellMinX, x1);
                                    oSpatialLines.Add(oLn);
                                }
                            }
                        }
                    }
                    // Right side, the same tests against aryTemp2, with pieces running bottom to
                    // top.
                    if (Count2 > 0)
                    {
                        iAngleInsertVerStatsTable = Count2 % 2 == 1 ? 2 : 1;
                        for (k = 0; k <= Count2 - 1; k = k + iAngleInsertVerStatsTable)
                        {
                            EO_Line oLn = new EO_Line();
                            double x1 = aryTemp2[k];
                            double x2 = aryTemp2[k + 1];
                            bool minInSpan = EO_General.IsBetween(dCellMinY, x1, x2);
                            bool maxInSpan = EO_General.IsBetween(dCellMaxY, x1, x2);
                            if (minInSpan & maxInSpan)
                            {
                                iSide12 = 1;
                                oLn.SetValue(dCellMaxX, dCellMinY, dCellMaxX, dCellMaxY);
                                oSpatialLines.Add(oLn);
                                break;
                            }
                            else if (minInSpan)
                            {
                                iSide12 = 0;
                                oLn.SetValue(dCellMaxX, dCellMinY, dCellMaxX, x2);
                                oSpatialLines.Add(oLn);
                            }
                            else if (maxInSpan)
                            {
                                iSide12 = 0;
                                oLn.SetValue(dCellMaxX, x1, dCellMaxX, dCellMaxY);
                                oSpatialLines.Add(oLn);
                            }
                            else
                            {
                                bool startInCell = EO_General.IsBetween(x1, dCellMinY, dCellMaxY);
                                bool endInCell = EO_General.IsBetween(x2, dCellMinY, dCellMaxY);
                                if ((startInCell & endInCell) | (startInCell & EO_General.IsEqual(x2, dCellMaxY)) | (endInCell & EO_General.IsEqual(x1, dCellMinY)))
                                {
                                    iSide12 = 0;
                                    oLn.SetValue(dCellMaxX, x1, dCellMaxX, x2);
                                    oSpatialLines.Add(oLn);
                                }
                            }
                        }
                    }
                    // Top side, from the upper horizontal line's x values, with pieces running
                    // right to left.
                    if (Count1_1 > 0)
                    {
                        iAngleInsertVerStatsTable = Count1_1 % 2 == 1 ? 2 : 1;
                        for (k = 0; k <= Count1_1 - 1; k = k + iAngleInsertVerStatsTable)
                        {
                            EO_Line oLn = new EO_Line();
                            double x1 = aryTemp2_local[k];
                            double x2 = aryTemp2_local[k + 1];
                            bool minInSpan = EO_General.IsBetween(dCellMinX, x1, x2);
                            bool maxInSpan = EO_General.IsBetween(dCellMaxX, x1, x2);
                            if (minInSpan & maxInSpan)
                            {
                                iSide21 = 1;
                                oLn.SetValue(dCellMaxX, dCellMaxY, dCellMinX, dCellMaxY);
                                oSpatialLines.Add(oLn);
                                break;
                            }
                            else if (minInSpan)
                            {
                                iSide21 = 0;
                                oLn.SetValue(x2, dCellMaxY, dCellMinX, dCellMaxY);
                                oSpatialLines.Add(oLn);
                            }
                            else if (maxInSpan)
                            {
                                iSide21 = 0;
                                oLn.SetValue(dCellMaxX, dCellMaxY, x1, dCellMaxY);
                                oSpatialLines.Add(oLn);
                            }
                            else
                            {
                                bool startInCell = EO_General.IsBetween(x1, dCellMinX, dCellMaxX);
                                bool endInCell = EO_General.IsBetween(x2, dCellMinX, dCellMaxX);
                                if ((startInCell & endInCell) | (startInCell & EO_General.IsEqual(x2, dCellMaxX)) | (endInCell & EO_General.IsEqual(x1, dCellMinX)))
                                {
                                    iSide21 = 0;
                                    oLn.SetValue(x2, dCellMaxY, x1, dCellMaxY);
                                    oSpatialLines.Add(oLn);
                                }
                            }
                        }
                    }
                    // Bottom side, from the lower horizontal line's x values, with pieces running
                    // left to right.
                    if (Count2_1 > 0)
                    {
                        iAngleInsertVerStatsTable = Count2_1 % 2 == 1 ? 2 : 1;
                        for (k = 0; k <= Count2_1 - 1; k = k + iAngleInsertVerStatsTable)
                        {
                            EO_Line oLn = new EO_Line();
                            double x1 = temp[k];
                            double x2 = temp[k + 1];
                            bool minInSpan = EO_General.IsBetween(dCellMinX, x1, x2);
                            bool maxInSpan = EO_General.IsBetween(dCellMaxX, x1, x2);
                            if (minInSpan & maxInSpan)
                            {
                                iSide22 = 1;
                                oLn.SetValue(dCellMinX, dCellMinY, dCellMaxX, dCellMinY);
                                oSpatialLines.Add(oLn);
                                break;
                            }
                            else if (minInSpan)
                            {
                                iSide22 = 0;
                                oLn.SetValue(dCellMinX, dCellMinY, x2, dCellMinY);
                                oSpatialLines.Add(oLn);
                            }
                            else if (maxInSpan)
                            {
                                iSide22 = 0;
                                oLn.SetValue(x1, dCellMinY, dCellMaxX, dCellMinY);
                                oSpatialLines.Add(oLn);
                            }
                            else
                            {
                                bool startInCell = EO_General.IsBetween(x1, dCellMinX, dCellMaxX);
                                bool endInCell = EO_General.IsBetween(x2, dCellMinX, dCellMaxX);
                                if ((startInCell & endInCell) | (startInCell & EO_General.IsEqual(x2, dCellMaxX)) | (endInCell & EO_General.IsEqual(x1, dCellMinX)))
                                {
                                    iSide22 = 0;
                                    oLn.SetValue(x1, dCellMinY, x2, dCellMinY);
                                    oSpatialLines.Add(oLn);
                                }
                            }
                        }
                    }
                    // When a side is only partly inside, the boundary itself must close the
                    // region, so each boundary segment is clipped to the cell. Cells whose sides
                    // are all −1 or 1 take no boundary segments here.
                    if (iSide11 == 0 | iSide12 == 0 | iSide21 == 0 | iSide22 == 0)
                    {
                        EO_Line l11 = new EO_Line(), l2 = new EO_Line();
                        int cnt = oLineJn.Count;
                        for (k = 1; k <= cnt; k++)
                        {
                            Collection colAlterPt = new Collection();
                            EO_Line l1 = new EO_Line();
                            var templine = (EO_Line)oLineJn[k];
                            // A nonzero bulge makes the segment an arc. Arcs are never clipped:
                            // touching or crossing the cell only sets bl, so the whole cell
                            // rectangle is used.
                            bool bBulge = EO_General.IsNotEqual(templine.Bulge, 0);
                            if (bBulge)
                            {
                                oBulgeArc = new EO_Arc();
                                oBulgeArc.FromLWPolyline(templine.StartPt.x, templine.StartPt.y, templine.EndPt.x, templine.EndPt.y, templine.Bulge);
                            }
                            // st and ed tell whether each end of the segment lies in the cell
                            // rectangle.
                            bool st = EO_Geometry.IsPointInRegion(dCellMinX, dCellMinY, dCellMaxX, dCellMaxY, templine.StartPt.x, templine.StartPt.y, false);
                            bool ed = EO_Geometry.IsPointInRegion(dCellMinX, dCellMinY, dCellMaxX, dCellMaxY, templine.EndPt.x, templine.EndPt.y, false);
                            // A straight segment with both ends inside is taken whole.
                            if (st & ed)
                            {
                                if (bBulge)
                                {
                                    bl = true;
                                }
                                else
                                {
                                    l1.SetValue(templine.StartPt.x, templine.StartPt.y, templine.EndPt.x, templine.EndPt.y);
                                    oSpatialLines.Add(l1);
                                }
                            }
                            else
                            {
                                l11.SetValue(templine.StartPt.x, templine.StartPt.y, templine.EndPt.x, templine.EndPt.y);
                                // Otherwise the segment is tested against each partly inside side
                                // in the order left, bottom, right, top; sides flagged −1 or 1 are
                                // not tested.
                                for (l = 0; l <= 3; l++)
                                {
                                    bool bflag = false;
                                    if (l == 0 & iSide11 == 0)
                                    {
                                        bflag = true;
                                        l2.SetValue(dCellMinX, dCellMaxY, dCellMinX, dCellMinY);
                                    }
                                    else if (l == 1 & iSide22 == 0)
                                    {
                                        bflag = true;
                                        l2.SetValue(dCellMinX, dCellMinY, dCellMaxX, dCellMinY);
                                    }
                                    else if (l == 2 & iSide12 == 0)
                                    {
                                        bflag = true;
                                        l2.SetValue(dCellMaxX, dCellMinY, dCellMaxX, dCellMaxY);
                                    }
                                    else if (l == 3 & iSide21 == 0)
                                    {
                                        bflag = true;
                                        l2.SetValue(dCellMaxX, dCellMaxY, dCellMinX, dCellMaxY);
                                    }
                                    if (bflag)
                                    {
                                        if (!bBulge)
                                        {
                                            EO_Point pt = new EO_Point();
                                            if (l11.IntersetWithLine(l2, 0, ref pt))
                                            {
                                                colAlterPt.Add(pt);
                                            }
                                        }
                                        else
                                        {
                                            EO_Point pt1 = new EO_Point();
                                            EO_Point pt2 = new EO_Point();
                                            if (l2.IntersetWithArc(oBulgeArc, 0, ref pt1, ref pt2) > 0)
                                            {
                                                bl = true;
                                            }
                                        }
                                    }
                                    // For a straight segment the side tests stop once two
                                    // crossings are found.
                                    if (colAlterPt.Count == 2 & !bBulge)
                                    {
                                        break;
                                    }
                                }
                                int nCountPt = colAlterPt.Count;
                                if (nCountPt > 0)
                                {
                                    // One crossing gives a piece from the crossing to the end that
                                    // is inside, with the start checked first; two crossings give
                                    // the chord between them. One crossing with neither end inside
                                    // adds nothing.
                                    if (nCountPt == 1)
                                    {
                                        EO_Point ptAlter = (EO_Point)colAlterPt[1];
                                        if (st)
                                        {
                                            l1.SetValue(ptAlter.x, ptAlter.y, templine.StartPt.x, templine.StartPt.y);
                                            oSpatialLines.Add(l1);
                                        }
                                        else if (ed)
                                        {
                                            l1.SetValue(ptAlter.x, ptAlter.y, templine.EndPt.x, templine.EndPt.y);
                                            oSpatialLines.Add(l1);
                                        }
                                    }
                                    else if (nCountPt == 2)
                                    {
                                        EO_Point pt1 = (EO_Point)colAlterPt[1];
                                        EO_Point pt2 = (EO_Point)colAlterPt[2];
                                        l1.StartPt = pt1;
                                        l1.EndPt = pt2;
                                        oSpatialLines.Add(l1);
                                    }
                                }
                            }
                        }
                    }
                    // Removes pieces that IsEqualLine reports as equal to an earlier one, keeping
                    // the first.
                    int iLineCount = oSpatialLines.Count;
                    if (iLineCount > 0)
                    {
                        int m = iLineCount;
                        for (k = 1; k <= m; k++)
                        {
                            if (k <= iLineCount)
                            {
                                var tmpl = (EO_Line)oSpatialLines[k];
                                m = iLineCount;
                                for (l = k + 1; l <= m; l++)
                                {
                                    if (l <= iLineCount)
                                    {
                                        var tmpl1 = (EO_Line)oSpatialLines[l];
                                        if (tmpl.IsEqualLine(tmpl1))
                                        {
                                            // After a removal l steps back, so the piece that
                                            // moved into slot l is compared as well. The guards on
                                            // iLineCount stop reads past the shrinking collection,
                                            // because m is refreshed only once per outer pass.
                                            oSpatialLines.Remove(l);
                                            iLineCount -= 1;
                                            l -= 1;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    if (iLineCount > 0)
                    {
                        Collection oColSpatialPt = new Collection();
                        int iPolylineCount = 0;
                        int m = 0;
                        int iPtCount = 0;
                        // & binds tighter than |, so the full rectangle is used when all four
                        // sides are inside or when an arc touched the cell. Its corners are added
                        // counterclockwise from lower-left.
                        if (iSide11 == 1 & iSide12 == 1 & iSide21 == 1 & iSide22 == 1 | bl)
                        {
                            EO_General.AddPoint(ref aryPtArray, ref iPtCount, dCellMinX, dCellMinY);
                            EO_General.AddPoint(ref aryPtArray, ref iPtCount, dCellMaxX, dCellMinY);
                            EO_General.AddPoint(ref aryPtArray, ref iPtCount, dCellMaxX, dCellMaxY);
                            EO_General.AddPoint(ref aryPtArray, ref iPtCount, dCellMinX, dCellMaxY);
                            oColSpatialPt.Add(aryPtArray);
                        }
                        else
                        {
                            // Otherwise the pieces are chained into rings. Take the first piece
                            // and add its start, then find a neighbour with NeighbourRelation,
                            // reversing it when the relation is 1, add its start and rescan from
                            // the beginning (l = 0 becomes 1 after the increment). A ring ends
                            // when nothing more connects, and its closing edge back to the first
                            // point is implied.
                            short iPtAddMethod = 0;
                            m = iLineCount;
                            for (k = 1; k <= m; k++)
                            {
                                iPtCount = 0;
                                EO_Line l1 = (EO_Line)oSpatialLines[1];
                                oSpatialLines.Remove(1);
                                EO_General.AddPoint(ref aryPtArray, ref iPtCount, l1.StartPt.x, l1.StartPt.y);
                                iLineCount -= 1;
                                m = iLineCount;
                                for (l = 1; l <= m; l++)
                                {
                                    EO_Line l2 = (EO_Line)oSpatialLines[l];
                                    iPtAddMethod = l1.NeighbourRelation(l2);
                                    if (iPtAddMethod >= 0)
                                    {
                                        if (iPtAddMethod == 1)
                                        {
                                            l2.Reverse();
                                        }
                                        oSpatialLines.Remove(l);
                                        EO_General.AddPoint(ref aryPtArray, ref iPtCount, l2.StartPt.x, l2.StartPt.y);
                                        iLineCount -= 1;
                                        l1 = l2;
                                        l = 0;
                                    }
                                    if (iLineCount == 0 | l == iLineCount)
                                    {
                                        break;
                                    }
                                }
                                // A ring is kept only when the point array's upper bound reaches
                                // 5, which is six values or three points.
                                if (Information.UBound(aryPtArray, 1) >= 5)
                                {
                                    oColSpatialPt.Add(aryPtArray);
                                }
                                if (iLineCount == 0)
                                {
                                    break;
                                }
                            }
                        }
                        iPolylineCount = oColSpatialPt.Count;
                        double cutVol = 0;
                        double fillVol = 0;
                        for (k = 1; k <= iPolylineCount; k++)
                        {
                            // In accurate mode bAllGridPt stays false, so every ring goes to the
                            // surface-based volume.
                            bool bAllGridPt = false;
                            double[] aryCellPts = (double[])oColSpatialPt[k];
                            if (!oSetting.AccurateCalculate)
                            {
                                // The prism path needs all four corner slots to hold exact node
                                // samples.
                                bAllGridPt = aryGridInfo[i, j, 3] == 1 & aryGridInfo[i, j + 1, 3] == 1 & aryGridInfo[i + 1, j + 1, 3] == 1 & aryGridInfo[i + 1, j, 3] == 1;
                            }
                            if (bAllGridPt)
                            {
                                // Corner height differences CompareZ − GetZ, counterclockwise from
                                // lower-left: (i, j), (i + 1, j), (i + 1, j + 1), (i, j + 1).
                                aryCloseCoordinates[1] = aryGridInfo[i, j, 2] - aryGridInfo[i, j, 1];
                                aryCloseCoordinates[2] = aryGridInfo[i + 1, j, 2] - aryGridInfo[i + 1, j, 1];
                                aryCloseCoordinates[3] = aryGridInfo[i + 1, j + 1, 2] - aryGridInfo[i + 1, j + 1, 1];
                                aryCloseCoordinates[4] = aryGridInfo[i, j + 1, 2] - aryGridInfo[i, j + 1, 1];
                                // A square cell uses the three-prism method with
                                // iNearArithmeticFlag 1 to 3, passing the flag on, or the
                                // four-prism method with 0; a non-square cell always uses the
                                // four-prism method.
                                if (EO_General.IsEqual(nDx, nDy))
                                {
                                    if (iNearArithmeticFlag >= 1 & iNearArithmeticFlag <= 3)
                                    {
                                        EO_Arithmetic.ThreePrismNearArithmetic(nDx, aryCloseCoordinates, iNearArithmeticFlag, ref dCutVol, ref dFillVol);
                                    }
                                    else if (iNearArithmeticFlag == 0)
                                    {
                                        EO_Arithmetic.FourPrismNearArithmetic(nDx, nDy, aryCloseCoordinates, ref dCutVol, ref dFillVol);
                                    }
                                }
                                else
                                {
                                    EO_Arithmetic.FourPrismNearArithmetic(nDx, nDy, aryCloseCoordinates, ref dCutVol, ref dFillVol);
                                }
                                // The label box order is minX, maxX, minY, maxY, unlike the
                                // min-corner, max-corner order of the statistics box.
                                aryPlinePts[0] = dCellMinX;
                                aryPlinePts[1] = dCellMaxX;
                                aryPlinePts[2] = dCellMinY;
                                aryPlinePts[3] = dCellMaxY;
                                // Volumes are converted before labeling and summing, so the cell
                                // totals and the statistics carry the converted values.
                                dCutVol = ConvertImperialVolumeToCubicYard(dCutVol);
                                dFillVol = ConvertImperialVolumeToCubicYard(dFillVol);
                                LabelVolume(aryPlinePts, dCutVol, dFillVol, ref oSetting, sename);
                                cutVol = cutVol + dCutVol;
                                fillVol = fillVol + dFillVol;
                            }
                            else
                            {
                                // Otherwise the ring's volume comes from the TIN volume surface;
                                // an entity returned in oPlPt is collected and deleted after the
                                // cell pass.
                                if (GetVolumeEWPline2006(ref oTinVolSurf, ref aryCellPts, i, j, ref oSetting, sename, ref oPlPt, ref dCutVol, ref dFillVol))
                                {
                                    // Flag 0, or flag 1 with several rings in the cell, places the
                                    // label by the ring's bounding box; flag 1 with a single ring
                                    // uses the whole cell.
                                    if (iLabelVolumeFlag == 0 | (iLabelVolumeFlag == 1 & iPolylineCount > 1))
                                    {
                                        EO_Geometry.GetBoundingBox(aryCellPts, ref aryPlinePts);
                                    }
                                    else if (iLabelVolumeFlag == 1)
                                    {
                                        aryPlinePts[0] = dCellMinX;
                                        aryPlinePts[1] = dCellMaxX;
                                        aryPlinePts[2] = dCellMinY;
                                        aryPlinePts[3] = dCellMaxY;
                                    }
                                    LabelVolume(aryPlinePts, dCutVol, dFillVol, ref oSetting, sename);
                                    cutVol = cutVol + dCutVol;
                                    fillVol = fillVol + dFillVol;
                                }
                                if (oPlPt != null)
                                {
                                    oColPlinePoint.Add(oPlPt);
                                }
                            }
                        }
                        // Cell totals summed over all its rings; a cell with no pieces records
                        // zero.
                        aryGridAreaInfo[i, j] = cutVol;
                        aryGridAreaInfo_r[i, j] = fillVol;
                    }
                    else
                    {
                        aryGridAreaInfo[i, j] = 0;
                        aryGridAreaInfo_r[i, j] = 0;
                    }
                    CurProgressBar.Value += 1;
                    TotalProgressBar.Value += 1;
                }
                // Deleted per column; the null makes the next column rebuild it.
                DeleteTinSurface(oTinVolSurf);
                oTinVolSurf = null;
            }
            int iCount;
            iCount = oColPlinePoint.Count;
            // Entities collected from GetVolumeEWPline2006 are deleted only here, after every cell
            // has been computed.
            for (i = 1; i <= iCount; i++)
            {
                AcadEntity oEntPlPt = (AcadEntity)oColPlinePoint[i];
                if (oEntPlPt != null)
                {
                    oEntPlPt.Delete();
                }
            }
            double[] aryPt = new double[4];
            // Column sums go into aryHorStatRecord and row sums into aryVerStatRecord, each as
            // [cut, fill]; GetZ and CompareZ are reused here as the two running sums.
            if (oSetting.DrawHorVerStatTable | oSetting.DrawStatGridSpace)
            {
                double[,] aryHorStatRecord = new double[iMxNo, 2];
                double[,] aryVerStatRecord = new double[iMyNo, 2];
                CurProgressBar.Maximum = iMxNo * iMyNo;
                CurProgressBar.Value = 0;
                for (i = 0; i <= iMxNo - 1; i++)
                {
                    GetZ = 0;
                    CompareZ = 0;
                    for (j = 0; j <= iMyNo - 1; j++)
                    {
                        GetZ = GetZ + aryGridAreaInfo[i, j];
                        CompareZ = CompareZ + aryGridAreaInfo_r[i, j];
                        CurProgressBar.Value += 1;
                        TotalProgressBar.Value += 1;
                    }
                    aryHorStatRecord[i, 0] = GetZ;
                    aryHorStatRecord[i, 1] = CompareZ;
                }
                CurProgressBar.Maximum = iMxNo * iMyNo;
                CurProgressBar.Value = 0;
                for (i = 0; i <= iMyNo - 1; i++)
                {
                    GetZ = 0;
                    CompareZ = 0;
                    for (j = 0; j <= iMxNo - 1; j++)
                    {
                        GetZ = GetZ + aryGridAreaInfo[j, i];
                        CompareZ = CompareZ + aryGridAreaInfo_r[j, i];
                        CurProgressBar.Value += 1;
                        TotalProgressBar.Value += 1;
                    }
                    try
                    {
                        aryVerStatRecord[i, 0] = GetZ;
                        aryVerStatRecord[i, 1] = CompareZ;
                    }
                    catch (SystemException)
                    {
                    }
                }
                // The statistics box is the whole snapped grid, given as minX, minY, maxX, maxY.
                aryPt[0] = minX;
                aryPt[1] = minY;
                aryPt[2] = maxX;
                aryPt[3] = maxY;
                LabelStat(aryPt, aryHorStatRecord, aryVerStatRecord, ref oSetting, sename, ref CurProgressBar, ref TotalProgressBar);
            }
            // The symbol table is placed from the grid's upper-right corner and drawn only when
            // flag 1 produced at least one row.
            if (iLabelPointFlag == 1 && oElevationTable.Count > 0)
            {
                LabelPtSymbolTable(maxX, maxY, ref oElevationTable, ref oSetting, sename, ref CurProgressBar, ref TotalProgressBar);
            }
            // Fills the total bar however many ticks were counted, then reports success.
            TotalProgressBar.Value = TotalProgressBar.Maximum;
            return true;
        }
    }
}
