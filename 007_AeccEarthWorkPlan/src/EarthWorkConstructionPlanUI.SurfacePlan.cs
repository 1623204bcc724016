/*
 * Builds a gridded earthwork drawing from two named surfaces. It aligns a grid to a chosen origin
 * over the second surface's bounding box, samples both surfaces at every grid node, computes fill
 * and cut for each cell, and draws grid lines plus optional row and column totals.
 * DrawEarthWorkSurf drives the whole flow and gets node elevations from GetElevationAtXY. Cells
 * that the fast formulas cannot handle get their volumes from GetVolumeEWSurf2006, which clips a
 * temporary TIN volume surface with a rectangle polyline; RemoveSurfaceBoundriesAndRebuild and
 * DeleteTinSurface keep those temporary surfaces and boundaries in check. The other GetVolume
 * methods compute bounded volumes for a polygon or rectangle, and the undo helpers share
 * m_undoEnabled, so EnableUndoRecoding must run before RecoverUndoRecording.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.VisualBasic;


namespace AeccEarthWorkPlan
{
    public partial class EarthWorkConstructionPlanUI : Form
    {
        /// <summary>
        /// 绘制地形土方工程图
        /// </summary>
        /// <param name="sBaseSurfName">设计曲面对象名</param>
        /// <param name="sCompareSurfName">原地形曲面文件名</param>
        /// <param name="oSetting">绘图选项</param>
        /// <param name="nOriX">绘图原点X</param>
        /// <param name="nOriY">绘图原点Y</param>
        public bool DrawEarthWorkSurf(string sBaseSurfName, string sCompareSurfName, ref EO_Setting oSetting, double nOriX, double nOriY, ref System.Windows.Forms.ProgressBar CurProgressBar, ref System.Windows.Forms.ProgressBar TotalProgressBar)
        {
            // Non-short-circuit | evaluates all three tests; empty names or comparing a surface
            // with itself ends the drawing before any object is created.
            if (sBaseSurfName == "" | sCompareSurfName == "" | sBaseSurfName == sCompareSurfName)
            {
                return false;
            }

            // Fixed identifier handed to CreateTinVolumeSurface every time a volume surface is
            // made, including the per-column re-creation further down.
            const string sClsid = "DynCreate_2007%0302";
            string sXDataName;
            // Tag attached as XData to every label, grid line and clip polyline made by this run,
            // e.g. surfaces "A" and "B" give "A@B".
            sXDataName = sBaseSurfName + "@" + sCompareSurfName;
            Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf;
            oTinVolSurf = CreateTinVolumeSurface(sBaseSurfName, sCompareSurfName, sClsid);

            // If the volume surface cannot be built, nothing has been drawn yet and the method
            // reports failure.
            if (oTinVolSurf == null)
                return false;

            Autodesk.AECC.Interop.Land.AeccSurface oDgnSurf, oGrdSurf;
            // The base surface's elevations go into slot 1 of each node and the compare surface's
            // into slot 2, so node differences are compare minus base.
            oGrdSurf = EWPApplication.AeccXDocument.Surfaces[sBaseSurfName];
            oDgnSurf = EWPApplication.AeccXDocument.Surfaces[sCompareSurfName];

            int nRowCount;
            int nColCount;
            double nGridXOri = oSetting.XSpace;
            double nGridYOri = oSetting.YSpace;
            object oMinObj, oMaxObj;
            // Only the compare surface's extent decides the grid area; the base surface is just
            // sampled inside it.
            oDgnSurf.GetBoundingBox(out oMinObj, out oMaxObj);
            double[] oMinPt = (double[])oMinObj;
            double[] oMaxPt = (double[])oMaxObj;
            double oMinX, oMinY, oMaxX, oMaxY;

            oMinX = oMinPt[0];
            oMinY = oMinPt[1];
            oMaxX = oMaxPt[0];
            oMaxY = oMaxPt[1];


            //获取原点x,y扩大块的范围
            nColCount = (int)(Conversion.Int((nOriX - oMinX) / nGridXOri));
            nRowCount = (int)(Conversion.Int((nOriY - oMinY) / nGridYOri));
            if (!EO_General.IsEqual(nOriX, (oMinX + nColCount * nGridXOri)))
                nColCount++;
            if (!EO_General.IsEqual(nOriY, (oMinY + nRowCount * nGridYOri)))
                nRowCount++;

            //根据原点格网xy向各方向偏移原格网边界范围
            oMinX = nOriX - nColCount * nGridXOri;
            oMinY = nOriY - nRowCount * nGridYOri;

            //重新生成x,y扩大块的范围
            nColCount = (int)Conversion.Int((oMaxX - oMinX) / nGridXOri);
            nRowCount = (int)Conversion.Int((oMaxY - oMinY) / nGridYOri);
            if (!EO_General.IsEqual(oMaxX, oMinX + nColCount * nGridXOri))
                nColCount++;
            if (!EO_General.IsEqual(oMaxY, oMinY + nRowCount * nGridYOri))
                nRowCount++;

            //根据X、Y格网的最大x向各方向扩展格网边界范围
            oMaxX = oMinX + nColCount * nGridXOri;
            oMaxY = oMinY + nRowCount * nGridYOri;
            // A degenerate extent with no whole cell aborts before any drawing or allocation.
            if (nColCount < 1 | nRowCount < 1)
                return false;

            double[] pts;
            string sLayerName;
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline oLine;
            // Colour is fetched once and shared by all grid lines drawn below.
            Autodesk.AutoCAD.Interop.Common.AcadAcCmColor oLineColor = GetGridLineColor();
            sLayerName = oSetting.GridLineLayerName;

            //ProgressBar Maximum value
            CurProgressBar.Maximum = (nColCount + 1) * (nRowCount + 1);
            TotalProgressBar.Maximum = (nColCount + 1) * (nRowCount + 1) + 5 * nColCount * nRowCount + (nColCount + 1) * nRowCount + nColCount * (nRowCount + 1);
            if (oSetting.DrawHorVerStatTable | oSetting.DrawStatGridSpace)
            {
                // The statistics phase adds one step per cell, and each enabled table or spacing
                // option adds a further column-plus-row-plus-four steps.
                TotalProgressBar.Maximum += nColCount * nRowCount;
                if (oSetting.DrawStatGridSpace)
                {
                    TotalProgressBar.Maximum += nColCount + nRowCount + 4;
                }
                if (oSetting.DrawHorVerStatTable)
                {
                    TotalProgressBar.Maximum += nColCount + nRowCount + 4;
                }
            }
            CurProgressBar.Value = 0;
            TotalProgressBar.Value = 0;

            int i, j, nArithmeticFlag;
            double nVolume, nEarthVolume;
            nVolume = 0;
            nEarthVolume = 0;

            bool[,] oPtArray;
            bool[,] oCutPtArray;
            // Per-cell volumes indexed [column, row]; cells never computed stay 0, which the
            // edge-marking passes treat as empty.
            double[,] oFillVolumeArray = new double[nColCount, nRowCount];
            double[,] oCutVolumeArray = new double[nColCount, nRowCount];

            oPtArray = new bool[nColCount + 1, nRowCount];
            oCutPtArray = new bool[nRowCount + 1, nColCount];
            double[,,] oPtObject;
            // Node table [column, row, slot]: slot 0 is 1 for a valid node and 0 otherwise, slot 1
            // the base elevation, slot 2 the compare elevation.
            oPtObject = new double[nColCount + 1, nRowCount + 1, 3];
            nArithmeticFlag = oSetting.NearArithmeticFlag;
            double nX, nX1, nY, nY1;

            double nTempX = 0;
            double nTempY = 0;
            // Visits every node, column by column, including the outer boundary nodes, so there is
            // one more node than cells in each direction.
            for (j = 0; j <= nColCount; j++)
            {
                nX = oMinX + j * nGridXOri;
                nX1 = nX + nGridXOri;
                for (i = 0; i <= nRowCount; i++)
                {
                    nY = oMinY + i * nGridYOri;
                    nY1 = nY + nGridYOri;
                    // nTempX and nTempY are reused across nodes, so an invalid node may store the
                    // previous node's values; those values never reach the fast formula because it
                    // needs all four corners valid.
                    if (GetElevationAtXY(ref oGrdSurf, ref oDgnSurf, nX, nY, ref nTempX, ref nTempY) == true)
                    {
                        oPtObject[j, i, 0] = 1;
                        oPtObject[j, i, 1] = nTempX;
                        oPtObject[j, i, 2] = nTempY;
                        // Only valid nodes get an elevation label.
                        LabelPoint(nX, nY, nTempX, nTempY, ref oSetting, sXDataName);
                    }
                    else
                    {
                        oPtObject[j, i, 0] = 0;
                        oPtObject[j, i, 1] = nTempX;
                        oPtObject[j, i, 2] = nTempY;
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
            }
            pts = new double[8];

            // Collects the temporary clip polylines created for slow-path cells so they can be
            // erased once all volumes are known.
            Microsoft.VisualBasic.Collection oPlines = new Microsoft.VisualBasic.Collection();
            CurProgressBar.Maximum = nColCount * nRowCount;
            CurProgressBar.Value = 0;

            int nCount, l;
            bool bIsValid;
            double[] sStatPt = new double[4];
            double[] sTmp = new double[5];
            for (j = 0; j <= nColCount - 1; j++)
            {
                // The volume surface is deleted at the end of each column, so every column after
                // the first starts with a newly created one free of earlier clip boundaries.
                if ((oTinVolSurf == null))
                {
                    oTinVolSurf = CreateTinVolumeSurface(sBaseSurfName, sCompareSurfName, sClsid);
                }
                nX = oMinX + j * nGridXOri;
                nX1 = nX + nGridXOri;
                for (i = 0; i <= nRowCount - 1; i++)
                {
                    nY = oMinY + i * nGridYOri;
                    nY1 = nY + nGridYOri;
                    // A cell is processed when at least one of its four corners is valid; cells
                    // with no valid corner keep zero volume.
                    if (oPtObject[j, i, 0] == 1 | oPtObject[j, i + 1, 0] == 1 | oPtObject[j + 1, i + 1, 0] == 1 | oPtObject[j + 1, i, 0] == 1)
                    {
                        bIsValid = false;
                        // With accurate calculation off, the fast formula is used only when all
                        // four corners are valid; with it on, bIsValid stays false and every cell
                        // goes through the clipped volume surface.
                        if (oSetting.AccurateCalculate == false)
                        {
                            bIsValid = (oPtObject[j, i, 0] == 1 & oPtObject[j, i + 1, 0] == 1 & oPtObject[j + 1, i + 1, 0] == 1 & oPtObject[j + 1, i, 0] == 1);
                        }

                        if (bIsValid)
                        {
                            //优先采用快速算法
                            sTmp[1] = oPtObject[j, i, 2] - oPtObject[j, i, 1];
                            sTmp[2] = oPtObject[j + 1, i, 2] - oPtObject[j + 1, i, 1];
                            sTmp[3] = oPtObject[j + 1, i + 1, 2] - oPtObject[j + 1, i + 1, 1];
                            sTmp[4] = oPtObject[j, i + 1, 2] - oPtObject[j, i + 1, 1];
                            // On a square grid, NearArithmeticFlag 1 to 3 selects the three-prism
                            // routine and 0 the four-prism routine; a rectangular grid always uses
                            // the four-prism routine.
                            if (EO_General.IsEqual(nGridXOri, nGridYOri))
                            {
                                if (nArithmeticFlag >= 1 & nArithmeticFlag <= 3)
                                {
                                    EO_Arithmetic.ThreePrismNearArithmetic(nGridXOri, sTmp, nArithmeticFlag, ref nVolume, ref nEarthVolume);
                                }
                                else if (nArithmeticFlag == 0)
                                {
                                    EO_Arithmetic.FourPrismNearArithmetic(nGridXOri, nGridYOri, sTmp, ref nVolume, ref nEarthVolume);
                                }
                            }
                            else
                            {
                                EO_Arithmetic.FourPrismNearArithmetic(nGridXOri, nGridYOri, sTmp, ref nVolume, ref nEarthVolume);
                            }
                            // Label box in x, x1, y, y1 order, the same order GetVolumeEWSurf2006
                            // passes to LabelVolume.
                            sStatPt[0] = nX;
                            sStatPt[1] = nX1;
                            sStatPt[2] = nY;
                            sStatPt[3] = nY1;
                            // Both volumes pass through the same unit conversion as the
                            // surface-based path, so the two paths give comparable numbers.
                            nVolume = ConvertImperialVolumeToCubicYard(nVolume);
                            nEarthVolume = ConvertImperialVolumeToCubicYard(nEarthVolume);
                            LabelVolume(sStatPt, nVolume, nEarthVolume, ref oSetting, sXDataName);
                            oFillVolumeArray[j, i] = nVolume;
                            oCutVolumeArray[j, i] = nEarthVolume;
                        }
                        else
                        {
                            oLine = null;
                            // Arguments j and i fill the parameters named i and j, so the boundary
                            // name is built column first. A polyline created before a failure is
                            // still handed back through oLine.
                            if (GetVolumeEWSurf2006(ref oTinVolSurf, nX, nY, nX1, nY1, j, i, ref oSetting, sXDataName, ref oLine, ref nVolume, ref nEarthVolume) == true)
                            {
                                oFillVolumeArray[j, i] = nVolume;
                                oCutVolumeArray[j, i] = nEarthVolume;
                            }
                            if (oLine != null)
                            {
                                // VB Collection.Add with only the item; the collection is 1-based,
                                // which is why the erase loop below runs from 1 to Count.
                                oPlines.Add(oLine, null, null, null);
                            }
                        }
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
                // Dropping the volume surface per column limits how many clip boundaries pile up
                // on one surface.
                DeleteTinSurface(oTinVolSurf);
                oTinVolSurf = null;
            }

            nCount = oPlines.Count;
            // Erases the temporary clip polylines; they were needed only while computing volumes,
            // and the grid lines are redrawn separately below.
            for (l = 1; l <= nCount; l++)
            {
                Autodesk.AutoCAD.Interop.Common.AcadEntity oEntity;
                oEntity = (Autodesk.AutoCAD.Interop.Common.AcadEntity)oPlines[l];
                if (oEntity != null)
                {
                    oEntity.Delete();
                }
            }
            oPlines = null;
            CurProgressBar.Maximum = 2 * nColCount * nRowCount;
            CurProgressBar.Value = 0;

            for (j = 0; j <= nColCount - 1; j++)
            {
                for (i = 0; i <= nRowCount - 1; i++)
                {
                    // Because | binds tighter than &&, this reads as: any corner valid AND (fill
                    // nonzero OR cut nonzero); such a cell marks its left and right vertical
                    // edges.
                    if (oPtObject[j, i, 0] == 1 | oPtObject[j, i + 1, 0] == 1 | oPtObject[j + 1, i + 1, 0] == 1 | oPtObject[j + 1, i, 0] == 1 && EO_General.IsNotEqual(oFillVolumeArray[j, i], 0) | EO_General.IsNotEqual(oCutVolumeArray[j, i], 0))
                    {
                        oPtArray[j, i] = true;
                        oPtArray[j + 1, i] = true;
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
            }

            for (i = 0; i <= nRowCount - 1; i++)
            {
                for (j = 0; j <= nColCount - 1; j++)
                {
                    // Same test as the vertical pass, here marking the cell's bottom and top
                    // horizontal edges.
                    if (oPtObject[j, i, 0] == 1 | oPtObject[j, i + 1, 0] == 1 | oPtObject[j + 1, i + 1, 0] == 1 | oPtObject[j + 1, i, 0] == 1 && EO_General.IsNotEqual(oFillVolumeArray[j, i], 0) | EO_General.IsNotEqual(oCutVolumeArray[j, i], 0))
                    {
                        oCutPtArray[i, j] = true;
                        oCutPtArray[i + 1, j] = true;
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
            }

            // From here each line is a single segment, two x,y pairs.
            pts = new double[4];
            // First and last grid line indices that carry any marked edge; -1 means none was
            // found, and they bound the statistics area.
            int gird_begin_x = -1;
            int gird_end_x = -1;
            int gird_begin_y = -1;
            int gird_end_y = -1;

            CurProgressBar.Maximum = (nColCount + 1) * nRowCount + nColCount * (nRowCount + 1);
            CurProgressBar.Value = 0;

            for (j = 0; j <= nColCount; j++)
            {
                nX = oMinX + j * nGridXOri;

                for (i = 0; i <= nRowCount - 1; i++)
                {
                    nY = oMinY + i * nGridYOri;
                    nY1 = nY + nGridYOri;

                    if (oPtArray[j, i])
                    {
                        // Columns are scanned left to right, so this records the leftmost column
                        // line with a drawn segment.
                        if (gird_begin_x == -1)
                        {
                            gird_begin_x = j;
                        }

                        pts[0] = nX;
                        pts[1] = nY;
                        pts[2] = nX;
                        pts[3] = nY1;

                        // Only marked edges are drawn, so the grid follows the area with volumes
                        // instead of the full bounding box.
                        oLine = EO_General.AddGridLine(pts, 0, sLayerName, sXDataName);
                        oLine.Linetype = oSetting.GridLineTypeName;
                        oLine.TrueColor = oLineColor;
                        // grid_line and rotation_angle_value are class fields: a false grid_line
                        // keeps the line but hides it, and a nonzero angle rotates it about
                        // Utilities.BasePoint.
                        if (grid_line == false)
                        {
                            oLine.Visible = false;
                        }
                        if (rotation_angle_value != 0)
                        {
                            oLine.Rotate(Utilities.BasePoint, (rotation_angle_value));
                        }
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
            }

            // Scans from the right; the gird_end_x == -1 guard keeps the first, rightmost hit even
            // when the outer break does not fire, e.g. when the hit is in the last row segment and
            // i is not below nRowCount-1.
            for (j = nColCount; j >= 0; j--)
            {
                for (i = 0; i <= nRowCount - 1; i++)
                {
                    if (oPtArray[j, i] && gird_end_x == -1)
                    {
                        gird_end_x = j;
                        break;
                    }
                }
                if (i < nRowCount - 1)
                {
                    break;
                }
            }

            for (i = 0; i <= nRowCount; i++)
            {
                nY = oMinY + i * nGridYOri;
                for (j = 0; j <= nColCount - 1; j++)
                {
                    nX = oMinX + j * nGridXOri;
                    nX1 = nX + nGridXOri;

                    // Horizontal segments for marked bottom and top edges; rows go bottom to top,
                    // so gird_begin_y becomes the lowest row line with a segment.
                    if (oCutPtArray[i, j])
                    {
                        if (gird_begin_y == -1)
                        {
                            gird_begin_y = i;
                        }
                        pts[0] = nX;
                        pts[1] = nY;
                        pts[2] = nX1;
                        pts[3] = nY;

                        oLine = EO_General.AddGridLine(pts, 0, sLayerName, sXDataName);
                        oLine.Linetype = oSetting.GridLineTypeName;
                        oLine.TrueColor = oLineColor;
                        if (grid_line == false)
                        {
                            oLine.Visible = false;
                        }
                        if (rotation_angle_value != 0)
                        {
                            oLine.Rotate(Utilities.BasePoint, (rotation_angle_value));
                        }
                    }
                    CurProgressBar.Value = CurProgressBar.Value + 1;
                    TotalProgressBar.Value = TotalProgressBar.Value + 1;
                }
            }
            // Mirrors the right-to-left scan for rows: finds the topmost row line with a marked
            // segment.
            for (i = nRowCount; i >= 0; i--)
            {
                for (j = 0; j <= nColCount - 1; j++)
                {
                    if (oCutPtArray[i, j] && gird_end_y == -1)
                    {
                        gird_end_y = i;
                        break;
                    }
                }
                if (j < nColCount - 1)
                {
                    break;
                }
            }

            //绘制土方数量 

            double[,] oColStatistics;
            double[,] oRowStatistics;

            double nStatminX = 0;
            double nStatminY = 0;
            double nStatmaxX = 0;
            double nStatmaxY = 0;
            double nSumFillVolume;
            double nSumCutVolume;
            double[] nStock = new double[4];
            // Totals are computed only when a statistics table or the statistics grid spacing is
            // requested.
            if (oSetting.DrawHorVerStatTable | oSetting.DrawStatGridSpace)
            {

                // Converts the found line indices back to drawing coordinates; an index still at
                // -1 leaves that bound at 0.
                if (gird_begin_x != -1) { nStatminX = oMinX + gird_begin_x * nGridXOri; };
                if (gird_end_x != -1) { nStatmaxX = oMinX + gird_end_x * nGridXOri; };
                if (gird_begin_y != -1) { nStatminY = oMinY + gird_begin_y * nGridYOri; };
                if (gird_end_y != -1) { nStatmaxY = oMinY + gird_end_y * nGridYOri; };

                // Cell span between the outermost drawn lines; e.g. begin 2 and end 5 give 3
                // columns covering cells 2, 3 and 4. These reassignments end use of the full grid
                // counts.
                nColCount = gird_end_x - gird_begin_x;
                nRowCount = gird_end_y - gird_begin_y;
                // Returns false when the drawn area is narrower than one cell, even though grid
                // lines and labels have already been drawn.
                if (nColCount < 1 | nRowCount < 1)
                    return false;

                oColStatistics = new double[nColCount, 2];
                oRowStatistics = new double[nRowCount, 2];

                CurProgressBar.Maximum = 2 * nColCount * nRowCount;
                CurProgressBar.Value = 0;

                // Column totals: each entry sums fill in slot 0 and cut in slot 1 over all rows of
                // the span, offset by the begin indices into the full volume arrays.
                for (j = 0; j <= nColCount - 1; j++)
                {
                    nSumFillVolume = 0;
                    nSumCutVolume = 0;
                    for (i = 0; i <= nRowCount - 1; i++)
                    {
                        nSumFillVolume = nSumFillVolume + oFillVolumeArray[j + gird_begin_x, i + gird_begin_y];
                        nSumCutVolume = nSumCutVolume + oCutVolumeArray[j + gird_begin_x, i + gird_begin_y];
                        CurProgressBar.Value = CurProgressBar.Value + 1;
                        TotalProgressBar.Value = TotalProgressBar.Value + 1;
                    }
                    oColStatistics[j, 0] = nSumFillVolume;
                    oColStatistics[j, 1] = nSumCutVolume;
                }

                // Row totals, built the same way across the columns of the span.
                for (i = 0; i <= nRowCount - 1; i++)
                {
                    nSumFillVolume = 0;
                    nSumCutVolume = 0;
                    for (j = 0; j <= nColCount - 1; j++)
                    {
                        nSumFillVolume = nSumFillVolume + oFillVolumeArray[j + gird_begin_x, i + gird_begin_y];
                        nSumCutVolume = nSumCutVolume + oCutVolumeArray[j + gird_begin_x, i + gird_begin_y];
                        CurProgressBar.Value = CurProgressBar.Value + 1;
                        TotalProgressBar.Value = TotalProgressBar.Value + 1;
                    }
                    oRowStatistics[i, 0] = nSumFillVolume;
                    oRowStatistics[i, 1] = nSumCutVolume;
                }

                // Extent in minX, minY, maxX, maxY order, unlike the x, x1, y, y1 order used for
                // cell labels.
                nStock[0] = nStatminX;
                nStock[1] = nStatminY;
                nStock[2] = nStatmaxX;
                nStock[3] = nStatmaxY;
                LabelStat(nStock, oColStatistics, oRowStatistics, ref oSetting, sXDataName, ref CurProgressBar, ref TotalProgressBar);
            }
            // Forces the overall bar to full, since the estimated maximum and the steps actually
            // counted need not match.
            TotalProgressBar.Value = TotalProgressBar.Maximum;
            return true;
        }

        // Get current Autocad.Net database
        Autodesk.AutoCAD.DatabaseServices.Database DB
        {
            get
            {
                // Resolves to the working database on each access rather than caching it, so it
                // follows whichever database is current at call time.
                return Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase;
            }
        }

        /// <summary>
        /// 开启撤销记录功能
        /// </summary>
        /// <param name="enabled">是否启用，true - 启用，false - 禁用</param>
        private void EnableUndoRecoding(bool enabled)
        {
            //保存原有的撤销记录状态
            m_undoEnabled = DB.UndoRecording;

            //更改撤销记录状态
            DB.DisableUndoRecording(!enabled);
        }

        /// <summary>
        /// 恢复开启撤销记录功能
        /// </summary>
        private void RecoverUndoRecording()
        {
            //若撤销记录状态与原状态不符则更改
            if (DB.UndoRecording != m_undoEnabled)
                DB.DisableUndoRecording(!m_undoEnabled);
        }

        //----------------------------------------------------------
        // Function: DeleteTinSurface
        // Description: 从 AeccXDocument 中删除对应的 Tin 曲面
        //              和 从Drawing 文件的对象表中删除对应的 Tin 曲面
        // Parameters: ByVal oTinVolSurf As OBJECT_LAND_INTERFACE(AeccTinVolumeSurface)
        // Returns: None
        //----------------------------------------------------------

        private void DeleteTinSurface(Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf)
        {
            // A null surface is ignored, which lets callers pass a reference that may already have
            // been cleared.
            if (oTinVolSurf == null)
                return;

            Autodesk.AutoCAD.DatabaseServices.ObjectId sSurfId;
            // The database id is taken before the surface is removed by name; it is needed
            // afterwards to reclaim the erased object.
            sSurfId = Autodesk.AutoCAD.DatabaseServices.DBObject.FromAcadObject(oTinVolSurf);

            EWPApplication.AeccXDocument.Surfaces.Remove(oTinVolSurf.Name);

            Autodesk.AutoCAD.DatabaseServices.Database oDatabase = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.CurrentDocument.Database;
            // Erases empty objects left in the current document's database after the surface is
            // removed from the collection.
            oDatabase.EraseEmptyObjects(1);

            Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection oTmpSurfObjIds = new Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection();
            oTmpSurfObjIds.Add(sSurfId);
            // Frees the memory of the erased surface object using the id captured before removal.
            DB.ReclaimMemoryFromErasedObjects(oTmpSurfObjIds);
        }

        private void FindLinePosition(Autodesk.AECC.Interop.Land.AeccSurface surface, double MinY, double MaxY, Direction find_direction)
        {
        }

        //----------------------------------------------------------
        // Function: GetVolumeEWPline
        // Description: 绘制土方量边界线，并计算边界线内的填挖方量
        // Parameters:
        //          oTinVolSurf At OBJECT_LAND_INTERFACE(AeccTinVolumeSurface)       土方量曲面对象
        //          oPtObject               边界线坐标点阵
        //          i                       行
        //          j                       列
        //          sXDataName              填挖方曲面名称
        //          oPline At OBJECT_AUTOCAD(AcadLWPolyline)       返回的边界线
        //          nFillVolume             填方量
        //          nCutVolume              挖方量
        //----------------------------------------------------------
        public bool GetVolumeEWPline2006(ref Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf, ref double[] oPtObject, int i, int j, ref EO_Setting oSetting, string sXDataName, ref Autodesk.AutoCAD.Interop.Common.AcadLWPolyline oPline, ref double nFillVolume, ref double nCutVolume)
        {
            bool bResult = false;
            string oBoundaryName;
            Autodesk.AECC.Interop.Land.AeccTinVolumeSurfaceStatistics oStatistics;

            // UBound of at least 5 means at least six doubles, i.e. three x,y vertices, the
            // minimum for a closed area.
            if (oTinVolSurf != null && (Conversion.Int(Information.UBound(oPtObject, 1)) >= 5))
            {
                oStatistics = oTinVolSurf.Statistics;
                if (oStatistics != null)
                {
                    try
                    {
                        // Trims old boundaries first so the clip added below is not applied on top
                        // of hundreds of earlier ones.
                        RemoveSurfaceBoundriesAndRebuild(oTinVolSurf);
                        // AddLightWeightPolyline takes a flat array of x,y pairs, so oPtObject
                        // must alternate x and y.
                        oPline =(Autodesk.AutoCAD.Interop.Common.AcadLWPolyline) ((Autodesk.AutoCAD.Interop.IAcadDocument)(EWPApplication.AeccXApplication.ActiveDocument)).ModelSpace.AddLightWeightPolyline(oPtObject);
                        oPline.Layer = (oSetting.GridLineLayerName);
                        oPline.Closed = (true);
                        
                        Autodesk.AutoCAD.Interop.Common.AcadEntity oEntity;
                        oEntity = (Autodesk.AutoCAD.Interop.Common.AcadEntity)oPline;
                        // SetXData works on the entity by reference, so the polyline is read back
                        // from oEntity afterwards.
                        EO_General.SetXData(ref  oEntity, sXDataName);
                        oPline = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)oEntity;
                        oPline.TrueColor = (GetGridLineColor());
                        // Name joins i and j as text, e.g. i=3, j=4 gives "Boy34".
                        oBoundaryName = ("Boy" + i + j);
                        try
                        {
                            oTinVolSurf.Boundaries.Add((Autodesk.AutoCAD.Interop.Common.AcadEntity)oPline, oBoundaryName, Autodesk.AECC.Interop.Land.AeccBoundaryType.aeccBoundaryDataClip, true, 1);
                        }
                        catch (SystemException)
                        {
                            //Double volume failure,Repeated operation？
                            oBoundaryName = oBoundaryName + System.DateTime.Now.Ticks;

                            try
                            {
                                oTinVolSurf.Boundaries.Add((Autodesk.AutoCAD.Interop.Common.AcadEntity)oPline, oBoundaryName, Autodesk.AECC.Interop.Land.AeccBoundaryType.aeccBoundaryDataClip, true, 1);
                            }
                            catch (Exception)
                            {
                            }
                        }
                        // Reads the statistics object obtained before the boundary was added,
                        // converting both values to cubic yards.
                        nFillVolume = ConvertImperialVolumeToCubicYard(oStatistics.FillVolume);
                        nCutVolume = ConvertImperialVolumeToCubicYard(oStatistics.CutVolume);
                        bResult = true;
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            return bResult;
        }

        //----------------------------------------------------------
        // Function: GetVolumeEWSurf2006
        // Description: 创建格网内的填挖土方量边界线，并计算填挖方量
        // Parameters:
        //          oTinVolSurf At OBJECT_LAND_INTERFACE(AeccTinVolumeSurface)       土方量曲面对象
        //          nMinX                   左下角点X坐标
        //          nMinY                   左下角点Y坐标
        //          nMaxX                   右上角点X坐标
        //          nMaxY                   右上角点Y坐标
        //          sXDataName              填挖方曲面名称
        //          oPline At OBJECT_AUTOCAD(AcadLWPolyline)       返回的边界线
        //          nFillVolume             填方量
        //          nCutVolume              挖方量
        //
        //----------------------------------------------------------
        public bool GetVolumeEWSurf2006(ref Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf, double nMinX, double nMinY, double nMaxX, double nMaxY, int i, int j, ref EO_Setting oSetting, string sXDataName, ref Autodesk.AutoCAD.Interop.Common.AcadLWPolyline oPline, ref double nFillVolume, ref double nCutVolume)
        {
            bool bResult = false;
            double[] sPtArray;
            Autodesk.AECC.Interop.Land.AeccTinVolumeSurfaceStatistics oStatistics;
            string oBoundaryName;
            double[] stock = new double[4];

            if (oTinVolSurf != null)
            {
                oStatistics = oTinVolSurf.Statistics;
                if (oStatistics != null)
                {
                    try
                    {
                        RemoveSurfaceBoundriesAndRebuild(oTinVolSurf);
                        // Rectangle corners counterclockwise: (minX,minY), (maxX,minY),
                        // (maxX,maxY), (minX,maxY).
                        sPtArray = new double[8];
                        sPtArray[0] = nMinX;
                        sPtArray[1] = nMinY;
                        sPtArray[2] = nMaxX;
                        sPtArray[3] = nMinY;
                        sPtArray[4] = nMaxX;
                        sPtArray[5] = nMaxY;
                        sPtArray[6] = nMinX;
                        sPtArray[7] = nMaxY;

                        // The polyline is assigned to the ref parameter before the boundary is
                        // added, so the caller receives it for later erasure even if a later step
                        // throws.
                        oPline = ((Autodesk.AutoCAD.Interop.IAcadDocument)(EWPApplication.AeccXApplication.ActiveDocument)).ModelSpace.AddLightWeightPolyline(sPtArray);

                        oPline.Layer = (oSetting.GridLineLayerName);
                        oPline.Closed = (true);
                        oPline.TrueColor = (GetGridLineColor());
                        Autodesk.AutoCAD.Interop.Common.AcadEntity oEntity;
                        oEntity = (Autodesk.AutoCAD.Interop.Common.AcadEntity)oPline;
                        EO_General.SetXData(ref oEntity, sXDataName);
                        oPline = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)oEntity;

                        // Built from the i and j parameters; DrawEarthWorkSurf passes column then
                        // row.
                        oBoundaryName = "Boy" + i + j;
                        // Not wrapped in its own try, so a failed add jumps to the outer catch and
                        // returns false without labelling or setting volumes.
                        oTinVolSurf.Boundaries.Add((Autodesk.AutoCAD.Interop.Common.AcadEntity)oPline, oBoundaryName, Autodesk.AECC.Interop.Land.AeccBoundaryType.aeccBoundaryDataClip, true, 1);
                        stock[0] = nMinX;
                        stock[1] = nMaxX;
                        stock[2] = nMinY;
                        stock[3] = nMaxY;
                        nFillVolume = ConvertImperialVolumeToCubicYard( oStatistics.FillVolume);
                        nCutVolume = ConvertImperialVolumeToCubicYard(oStatistics.CutVolume);
                        // Labels the cell itself; DrawEarthWorkSurf therefore does not label
                        // slow-path cells a second time.
                        LabelVolume(stock, nFillVolume, nCutVolume, ref oSetting, sXDataName);
                        bResult = true;
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            return bResult;
        }

        private void RemoveSurfaceBoundriesAndRebuild(Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf)
        {
            //---------------------------------------------------------------------
            // 若Boundaries数量大于200，则删除Boundaries并重新构建Tin曲面     
            //---------------------------------------------------------------------
            if (oTinVolSurf.Boundaries.Count > 200)
            {
                int nCount = oTinVolSurf.Boundaries.Count;
                for (int i = 1; i <= nCount - 1; i++)
                {
                    oTinVolSurf.Boundaries.Remove(0, Autodesk.AECC.Interop.Land.AeccDeleteDefinitionFromType.aeccPointGroups);
                }
                oTinVolSurf.Rebuild();
            }
        }

        //----------------------------------------------------------
        // Function: GetVolumeEWPline2007
        // Description: 绘制土方量边界线，并计算边界线内的填挖方量
        // Parameters:
        //          oTinVolSurf At OBJECT_LAND_INTERFACE(AeccTinVolumeSurface)       土方量曲面对象
        //          oPtObject               边界线坐标点阵
        //          sXDataName              填挖方曲面名称
        //          nFillVolume             填方量
        //          nCutVolume              挖方量
        //----------------------------------------------------------
        public bool GetVolumeEWPline2007(ref Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf, ref double[] oPtObject, ref EO_Setting oSetting, string sXDataName, ref double nFillVolume, ref double nCutVolume)
        {
            bool bResult = false;
            int nCount, nIndex;
            double nTotal = 0;
            object[] oPtArray;
            Autodesk.AECC.Interop.Land.AeccTinVolumeSurfaceStatistics oStatistics;
            double[] sTmpPt = new double[3];

            if (oTinVolSurf != null)
            {
                // UBound gives the last index, so the point array holds nCount+1 doubles.
                nCount = Conversion.Int((Information.UBound(oPtObject, 1)));
                if (nCount >= 5)
                {
                    oStatistics = oTinVolSurf.Statistics;
                    if (oStatistics != null)
                    {
                        // Requires an even number of doubles; e.g. UBound 7 gives 8 values,
                        // (7+1)/2 = 4 and 4*2 = 8, so 4 points, while UBound 6 gives 7 values and
                        // fails.
                        if (Conversion.Int((nCount + 1) / 2) * 2 == (nCount + 1))
                        {
                            oPtArray = new object[Conversion.Int((nCount + 1) / 2)];
                            // Steps over x,y pairs; each point gets a new three-element array with
                            // z = 0, so the reused sTmpPt does not change earlier entries.
                            for (nIndex = 0; nIndex <= nCount - 1; nIndex = nIndex + 2)
                            {
                                sTmpPt[0] = oPtObject[nIndex];
                                sTmpPt[1] = oPtObject[nIndex + 1];
                                sTmpPt[2] = 0;
                                oPtArray[Conversion.Int(nIndex / 2)] = Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sTmpPt, new double[3]);
                            }
                            // BoundedVolumes returns total, cut and fill through ref arguments in
                            // that order; all three are then converted to cubic yards.
                            oStatistics.BoundedVolumes(oPtArray, ref nTotal, ref nCutVolume, ref nFillVolume);
                            nTotal = ConvertImperialVolumeToCubicYard(nTotal);
                            nFillVolume = ConvertImperialVolumeToCubicYard(nFillVolume);
                            nCutVolume = ConvertImperialVolumeToCubicYard(nCutVolume);
                            bResult = true;
                        }
                    }
                }
            }
            return bResult;
        }

        //----------------------------------------------------------
        // Function: GetVolumeEWSurf2007
        // Description: 计算格网内的填挖方量并标注
        // Parameters:
        //          oTinVolSurf At OBJECT_LAND_INTERFACE(AeccTinVolumeSurface)       土方量曲面对象
        //          nMinX                   左下角点X坐标
        //          nMinY                   左下角点Y坐标
        //          nMaxX                   右上角点X坐标
        //          nMaxY                   右上角点Y坐标
        //          sXDataName              填挖方曲面名称
        //          nFillVolume             填方量
        //          nCutVolume              挖方量
        //----------------------------------------------------------
        public bool GetVolumeEWSurf2007(ref Autodesk.AECC.Interop.Land.AeccTinVolumeSurface oTinVolSurf, double nMinX, double nMinY, double nMaxX, double nMaxY, ref EO_Setting oSetting, string sXDataName, ref double nFillVolume, ref double nCutVolume)
        {
            bool bResult = false;
            double[] sStatPt = new double[4];
            double nTotal = 0;
            double[] sPtArray = new double[3];
            object[] oPtArray;
            // The volume query below has no try block, so an exception from BoundedVolumes reaches
            // the caller.
            Autodesk.AECC.Interop.Land.AeccTinVolumeSurfaceStatistics oStatistics = oTinVolSurf.Statistics;

            if (oTinVolSurf != null)
            {
                oStatistics = oTinVolSurf.Statistics;
                if (oStatistics != null)
                {
                    // Four corner points, counterclockwise from (minX,minY), each a separate
                    // three-element array with z = 0.
                    oPtArray = new object[4];
                    // Set before the volume query, so success means only that statistics were
                    // available.
                    bResult = true;
                    sPtArray[0] = nMinX;
                    sPtArray[1] = nMinY;
                    sPtArray[2] = 0;
                    oPtArray[0] = Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sPtArray, new double[3]);
                    sPtArray[0] = nMaxX;
                    sPtArray[1] = nMinY;
                    sPtArray[2] = 0;
                    oPtArray[1] = Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sPtArray, new double[3]);
                    sPtArray[0] = nMaxX;
                    sPtArray[1] = nMaxY;
                    sPtArray[2] = 0;
                    oPtArray[2] = Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sPtArray, new double[3]);
                    sPtArray[0] = nMinX;
                    sPtArray[1] = nMaxY;
                    sPtArray[2] = 0;
                    oPtArray[3] = Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(sPtArray, new double[3]);
                    // Label box in x, x1, y, y1 order, matching the cell labels drawn by
                    // DrawEarthWorkSurf.
                    sStatPt[0] = nMinX;
                    sStatPt[1] = nMaxX;
                    sStatPt[2] = nMinY;
                    sStatPt[3] = nMaxY;
                    oStatistics.BoundedVolumes(oPtArray, ref nTotal, ref nCutVolume, ref nFillVolume);
                    nTotal = ConvertImperialVolumeToCubicYard(nTotal);
                    nFillVolume = ConvertImperialVolumeToCubicYard(nFillVolume);
                    nCutVolume = ConvertImperialVolumeToCubicYard(nCutVolume);
                    LabelVolume(sStatPt, nFillVolume, nCutVolume, ref oSetting, sXDataName);
                }
            }
            return bResult;
        }

        //----------------------------------------------------------
        // Function: GetElevationAtXY
        // Description: 获取曲面指定XY坐标点的高程值
        // Parameters:
        //          oGrdSurf At OBJECT_LAND_INTERFACE(AeccSurface)    地形曲面
        //          oDgnSurf At OBJECT_LAND_INTERFACE(AeccSurface)    设计曲面
        //          nX                                      X坐标
        //          nY                                      Y坐标
        //          nGrdElev                                地形高程
        //          nDgnElev                                设计高程
        //----------------------------------------------------------
        public bool GetElevationAtXY(ref Autodesk.AECC.Interop.Land.AeccSurface oGrdSurf, ref Autodesk.AECC.Interop.Land.AeccSurface oDgnSurf, double nX, double nY, ref double nGrdElev, ref double nDgnElev)
        {
            bool bFlag = false;
            // A returned elevation equal to this value on either surface marks the point as
            // invalid.
            double nElev = -99999.99;

            try
            {
                // If the first lookup throws, the second is skipped and nDgnElev keeps whatever
                // the caller passed in.
                nGrdElev = oGrdSurf.FindElevationAtXY(nX, nY);
                nDgnElev = oDgnSurf.FindElevationAtXY(nX, nY);
                if (Utilities.IsEqual(nGrdElev, nElev) || Utilities.IsEqual(nDgnElev, nElev))
                {
                    bFlag = false;
                }
                else
                {
                    bFlag = true;
                }
            }

            catch (Exception)
            {

            }
            return bFlag;
        }

    }
}
