/*
 * Places cut and fill volume labels next to grid points, draws frame rectangles around text, and
 * adds statistic dimensions and two summary tables around the grid's bounding box. It also deletes
 * earthwork entities it drew earlier and handles the form's load, close and help events. LabelStat
 * checks the bounds and volume arrays, then calls LabelStatGridSpaceDim and then LabelStatTable;
 * both advance the same CurProgressBar and TotalProgressBar. Each created entity is tagged with
 * sXDataName through EO_General.SetXData, and DeleteEarthWorkEntities matches that tag through
 * EO_General.IsThisEntity. Geometry is computed unrotated and then rotated by
 * rotation_angle_value, and undo recording is switched off on load and handed to
 * RecoverUndoRecording on close.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Geometry;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.UiLand;

using AeccEarthWorkPlan.Properties;

namespace AeccEarthWorkPlan
{
    public partial class EarthWorkConstructionPlanUI : System.Windows.Forms.Form
    {
        #region global function
        //Put the text in the best place of point symbol
        public void GetVolumeLocation(bool bIsFill, double nX, double nY, ref double nLocX, ref double nLocY, ref EO_Setting oSetting)
        {
            // nLabelGap is the horizontal shift of the label from the point, and nGap is extra
            // vertical clearance; both are in drawing units.
            double nLabelGap, nGap;
            int nGrdLoc, nDgnLoc, nNetLoc;
            double nHeight = 0;
            nLabelGap = 0.8;
            nGap = 2;

            // The three location indices are passed by reference to CheckLocIndex before they are
            // tested, so the tests below see the values it leaves.
            nGrdLoc = oSetting.PointGrdLocIndex;
            nDgnLoc = oSetting.PointDgnLocIndex;
            nNetLoc = oSetting.PointNetLocIndex;
            CheckLocIndex(ref nGrdLoc, ref nDgnLoc, ref nNetLoc);
            // Fill text goes up and to the right of the point. Its height comes from the first of
            // ground, design or net text whose index is 1 or 3. If none match, nHeight stays 0 and
            // only nGap separates the label. For example, point (100,50) with ground index 1 and
            // height 1.5 gives (100.8, 53.5).
            if (bIsFill) //Text of fill volume
            {
                if (nGrdLoc == 1 | nGrdLoc == 3)
                {
                    nHeight = oSetting.PointGrdTxtHeight;
                }
                else if (nDgnLoc == 1 | nDgnLoc == 3)
                {
                    nHeight = oSetting.PointDgnTxtHeight;
                }
                else if (nNetLoc == 1 | nNetLoc == 3)
                {
                    nHeight = oSetting.PointNetTxtHeight;
                }
                nLocX = nX + nLabelGap;
                nLocY = nY + nHeight + nGap;
            }
            else //Text of cut volume
            {
                // Cut text mirrors the fill case down and to the left and uses indices 0 or 2. For
                // example, point (100,50) where only net has index 2, with height 2, gives (99.2,
                // 46).
                if (nGrdLoc == 0 | nGrdLoc == 2)
                {
                    nHeight = oSetting.PointGrdTxtHeight;
                }
                else if (nDgnLoc == 0 | nDgnLoc == 2)
                {
                    nHeight = oSetting.PointDgnTxtHeight;
                }
                else if (nNetLoc == 0 | nNetLoc == 2)
                {
                    nHeight = oSetting.PointNetTxtHeight;
                }
                nLocX = nX - nLabelGap;
                nLocY = nY - nHeight - nGap;
            }

        }

        /// <summary>
        /// Draws a closed lightweight polyline around the text's extents, padded by 0.2 on every
        /// side. It puts the polyline on the text's layer, tags it with sXDataName and gives it the
        /// same rotation as the text.
        /// </summary>
        public void DrawTextFrameRect(ref AcadText oText, string sXDataName)
        {
            object pt1 = default(object), pt2 = default(object);
            double[] arRotatePoint, arPoint1, arPoint2, arVertex = new double[8];
            double nLayerGap, nRowGap;
            AcadLWPolyline TextRect;

            // The first corner of the current bounding box is kept as the pivot for every rotation
            // in this method.
            oText.GetBoundingBox(ref pt1, ref pt2);
            arRotatePoint = (double[])pt1;

            // GetBoundingBox gives axis-aligned extents, so rotated text would give an oversized
            // box. The text is turned back to zero, measured, then returned to its angle, and the
            // box is later rotated about the same pivot.
            if (rotation_angle_value != 0)
            {
                //Remember to rotate back after calculation
                oText.Rotate(arRotatePoint, -rotation_angle_value);
                oText.GetBoundingBox(ref pt1, ref pt2);
                //Remember to rotate back after calculation

                oText.Rotate(arRotatePoint, rotation_angle_value);
            }

            arPoint1 = (double[])pt1;
            arPoint2 = (double[])pt2;

            // Both corners must be three-element coordinate arrays (upper bound 2); otherwise no
            // rectangle is drawn.
            if (Information.UBound(arPoint1, 1) == 2 & Information.UBound(arPoint2, 1) == 2)
            {

                nLayerGap = 0.2;
                nRowGap = 0.2;

                // Vertices are x,y pairs in the order lower-left, lower-right, upper-right,
                // upper-left. For example, extents (10,5)-(20,7) give (9.8,4.8), (20.2,4.8),
                // (20.2,7.2), (9.8,7.2).
                arVertex[0] = arPoint1[0] - nLayerGap;
                arVertex[1] = arPoint1[1] - nRowGap;
                arVertex[2] = arPoint2[0] + nLayerGap;
                arVertex[3] = arPoint1[1] - nRowGap;
                arVertex[4] = arPoint2[0] + nLayerGap;
                arVertex[5] = arPoint2[1] + nRowGap;
                arVertex[6] = arPoint1[0] - nLayerGap;
                arVertex[7] = arPoint2[1] + nRowGap;

                TextRect = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddLightWeightPolyline(arVertex);
                TextRect.Layer = oText.Layer;
                TextRect.Closed = true;
                // SetXData takes an AcadEntity by reference, so the polyline is cast to that type
                // for the call and cast back afterwards.
                AcadEntity TextRectEntity = (AcadEntity)TextRect;
                EO_General.SetXData(ref TextRectEntity, sXDataName);
                TextRect = (AcadLWPolyline)TextRectEntity;
                // The rectangle is drawn unrotated and turned about the same pivot as the text,
                // which keeps the frame aligned with it.
                if (rotation_angle_value != 0)
                {
                    TextRect.Rotate(arRotatePoint, rotation_angle_value);
                }
            }

        }

        //Add volume statistic label
        public void LabelStat(double[] arBounding, double[,] arVerVolume, double[,] arHorVolume, ref EO_Setting oSetting, string sXDataName, ref ProgressBar CurProgressBar, ref ProgressBar TotalProgressBar)
        {
            // arBounding must hold exactly four values (min X, min Y, max X, max Y); any other
            // length returns with nothing drawn.
            if (Information.UBound(arBounding, 1) != 3)
            {
                return;
            }
            int nXCount, nYCount;

            // The counts are upper bounds, so each volume array holds count+1 entries. Its second
            // dimension must have upper bound 1: column 0 is fill and column 1 is cut.
            nXCount = Information.UBound(arVerVolume, 1);
            nYCount = Information.UBound(arHorVolume, 1);
            if (!(Information.UBound(arVerVolume, 2) == 1 & Information.UBound(arHorVolume, 2) == 1))
            {
                return;
            }
            // The axis dimensions are drawn before the tables, and both reset
            // CurProgressBar.Maximum for their own work.
            LabelStatGridSpaceDim(arBounding, nXCount, nYCount, ref oSetting, sXDataName, ref CurProgressBar, ref TotalProgressBar);
            LabelStatTable(arBounding, arVerVolume, arHorVolume, ref oSetting, sXDataName, ref CurProgressBar, ref TotalProgressBar);
        }

        /// <summary>
        /// Draws one aligned dimension per grid spacing along a line above the grid and another
        /// along a line to its right. It uses the settings' layer, text style, height and colour.
        /// </summary>
        public void LabelStatGridSpaceDim(double[] arBounding, int nXCount, int nYCount, ref EO_Setting oSetting, string sXDataName, ref ProgressBar CurProgressBar, ref ProgressBar TotalProgressBar)
        {
            double[] arCoordPgrid, arBasePoint, arTxtPoint = new double[3];
            short k;
            double nXSpace, nYSpace, nXAxisSpace, nYAxisSpace, nX0, nY0, nX1, nY1, nTextHeight, nXAxisLength, nYAxisLength;
            string sStatDimLayer, sTextStyleName;
            AcadDimAligned oDim;
            AcadAcCmColor oColor = new AcadAcCmColorClass();
            AcadAcCmColor oTxtColor = new AcadAcCmColorClass();
            int nTxtColor_R = 0, nTxtColor_G = 0, nTxtColor_B = 0;
            // The axis text colour is computed before DrawStatGridSpace is checked, so it is read
            // even when nothing is drawn.
            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.StatAxisTxtColor, ref  nTxtColor_R, ref nTxtColor_G, ref nTxtColor_B);
            oTxtColor.SetRGB(nTxtColor_R, nTxtColor_G, nTxtColor_B);
            if (oSetting.DrawStatGridSpace)
            {
                oColor.ColorIndex = AcColor.acByLayer;
                nXSpace = oSetting.XSpace;
                nYSpace = oSetting.YSpace;
                sStatDimLayer = oSetting.StatAxisLayerName;
                nTextHeight = oSetting.StatAxisTxtHeight;
                sTextStyleName = oSetting.TextStyleName;
                nX0 = arBounding[0]; //Min X
                nY0 = arBounding[1]; //Min Y
                nX1 = arBounding[2]; //Max X
                nY1 = arBounding[3]; //Max Y
                nXAxisSpace = oSetting.StatAxisSpace;
                nYAxisSpace = nXAxisSpace;
                nXAxisLength = oSetting.StatAxisLength;
                nYAxisLength = nXAxisLength;
                arCoordPgrid = new double[3];
                arBasePoint = new double[3];
                arCoordPgrid[2] = 0;
                arBasePoint[2] = 0;


                // The current bar is reset here, and both loops below step it together with the
                // total bar.
                CurProgressBar.Maximum = nXCount + nYCount + 4;
                CurProgressBar.Value = 0;

                // Each of the nXCount+1 dimensions spans one XSpace on a line StatAxisSpace above
                // max Y, with the dimension line StatAxisLength higher. For example, with X0=0,
                // XSpace=10, Y1=100, space 5, length 3 and k=2, it runs from (20,105) to (30,105)
                // through (25,108).
                for (k = 0; k <= nXCount; k++)
                {
                    arCoordPgrid[0] = nX0 + k * nXSpace;
                    arCoordPgrid[1] = nY1 + nXAxisSpace;
                    arTxtPoint[0] = arCoordPgrid[0] + nXSpace;
                    arTxtPoint[1] = arCoordPgrid[1];
                    arBasePoint[0] = arCoordPgrid[0] + nXSpace / 2;
                    arBasePoint[1] = arCoordPgrid[1] + nXAxisLength;
                    arBasePoint[2] = 0;
                    oDim = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddDimAligned(arCoordPgrid, arTxtPoint, arBasePoint);
                    // SetXData needs an AcadEntity by reference, so the dimension is cast for the
                    // call and cast back afterwards.
                    AcadEntity oDimEntiry = (AcadEntity)oDim;
                    EO_General.SetXData(ref oDimEntiry, sXDataName);
                    oDim = (AcadDimAligned)oDimEntiry;
                    oDim.Arrowhead1Type = AcDimArrowheadType.acArrowOblique;
                    oDim.Arrowhead2Type = AcDimArrowheadType.acArrowOblique;

                    oDim.TextStyle = oSetting.TextStyleName;
                    oDim.TextHeight = nTextHeight;
                    oDim.Layer = sStatDimLayer;
                    // A colour setting of -1 means ByLayer; any other value uses the RGB colour
                    // read above.
                    if (Utilities.EarthWorkSetting.StatAxisTxtColor != -1)
                    {
                        oDim.TrueColor = oTxtColor;
                    }
                    else
                    {
                        oDim.TrueColor = oColor;
                    }

                    // Dimensions and tables rotate about Utilities.BasePoint, not about their own
                    // points, so they keep their position relative to the rotated grid.
                    if (rotation_angle_value != 0)
                    {
                        oDim.Rotate(Utilities.BasePoint, rotation_angle_value);
                    }

                    // When distance_lable is false, the dimension is still created and tagged but
                    // hidden, so it can still be found and deleted later.
                    if (!distance_lable)
                    {
                        oDim.Visible = false;
                    }
                    CurProgressBar.Value += 1;
                    TotalProgressBar.Value += 1;

                }
                // Each of the nYCount+1 dimensions spans one YSpace on a vertical line
                // StatAxisSpace right of max X. For example, with Y0=0, YSpace=10, X1=200, space
                // 5, length 3 and k=1, it runs from (205,10) to (205,20) through (208,15).
                for (k = 0; k <= nYCount; k++)
                {
                    arCoordPgrid[0] = nX1 + nYAxisSpace;
                    arCoordPgrid[1] = nY0 + k * nYSpace;
                    arTxtPoint[0] = arCoordPgrid[0];
                    arTxtPoint[1] = arCoordPgrid[1] + nYSpace;
                    arBasePoint[0] = arCoordPgrid[0] + nYAxisLength;
                    arBasePoint[1] = arCoordPgrid[1] + nYSpace / 2;
                    arBasePoint[2] = 0;
                    oDim = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddDimAligned(arCoordPgrid, arTxtPoint, arBasePoint);
                    AcadEntity oDimEntiry = (AcadEntity)oDim;
                    EO_General.SetXData(ref oDimEntiry, sXDataName);
                    oDim = (AcadDimAligned)oDimEntiry;
                    oDim.Arrowhead1Type = AcDimArrowheadType.acArrowOblique;
                    oDim.Arrowhead2Type = AcDimArrowheadType.acArrowOblique;

                    oDim.TextStyle = oSetting.TextStyleName;
                    oDim.TextHeight = nTextHeight;
                    oDim.Layer = sStatDimLayer;
                    if (Utilities.EarthWorkSetting.StatAxisTxtColor != -1)
                    {
                        oDim.TrueColor = oTxtColor;
                    }
                    else
                    {
                        oDim.TrueColor = oColor;
                    }

                    if (rotation_angle_value != 0)
                    {
                        oDim.Rotate(Utilities.BasePoint, rotation_angle_value);
                    }

                    if (!distance_lable)
                    {
                        oDim.Visible = false;
                    }
                    CurProgressBar.Value += 1;
                    TotalProgressBar.Value += 1;
                }
                oColor = null;
            }
        }

          
        //Add volume statistic label
        public void LabelStatTable(double[] arBounding, double[,] arVerVolume, double[,] arHorVolume, ref EO_Setting oSetting, string sXDataName, ref ProgressBar CurProgressBar, ref ProgressBar TotalProgressBar)
        {
            int k, nCellRows, nCellColumn;
            double nXSpace, nYSpace, nX0, nY0, nX1, nY1, nTextHeight, nCellWidth, nCellHeight, nYTableSpace;

            string sStatTableLayer, sTableStyleName;
            double nVerFill, nVerCut;
            double[] arBasePoint = new double[3], arTxtPoint = new double[3];
            double nFirstColWidth;
            AcadTable oHorTable;
            AcadAcCmColor oColor = new AcadAcCmColorClass();
            AcadAcCmColor oTxtColor = new AcadAcCmColorClass();
            int nTxtColor_R = 0, nTxtColor_G = 0, nTxtColor_B = 0;
            // The branch is chosen by the global StatTableTxtColor setting, and the RGB value is
            // read from oSetting; -1 leaves the cell text ByLayer.
            if (Utilities.EarthWorkSetting.StatTableTxtColor != -1)
            {
                Utilities.EarthWorkSetting.GetRGBValue(oSetting.StatTableTxtColor, ref nTxtColor_R, ref nTxtColor_G, ref nTxtColor_B);
                oTxtColor.SetRGB(nTxtColor_R, nTxtColor_G, nTxtColor_B);
            }
            else
            {
                oTxtColor.ColorIndex = AcColor.acByLayer;
            }
            if (oSetting.DrawHorVerStatTable)
            {
                // nCellRows sets the column count of the vertical table and nCellColumn sets the
                // row count of the horizontal one.
                nCellRows = Information.UBound(arVerVolume, 1);
                nCellColumn = Information.UBound(arHorVolume, 1);
                nXSpace = oSetting.XSpace;
                nYSpace = oSetting.YSpace;
                sStatTableLayer = oSetting.StatTableLayerName;
                sTableStyleName = oSetting.StatTableStyleName;
                nTextHeight = oSetting.StatTableTxtHeight;
                var sTextStyleName = oSetting.TextStyleName;//Unused local variable
                // Cell sizes scale with the text height: rows are 2 heights and columns 9 heights.
                // For example, height 2.5 gives 5 by 22.5.
                const double RowCount = 2;
                const double ColCount = 9;
                nCellHeight = (double)(RowCount * nTextHeight);
                nCellWidth = ColCount * nTextHeight;
                nFirstColWidth = (double)(ColCount * nTextHeight);
                nYTableSpace = oSetting.StatTableSpace;
                oColor.ColorIndex = AcColor.acByLayer;
                arBasePoint[2] = 0;
                arTxtPoint[2] = 0;
                nX0 = arBounding[0]; //Min X
                nY0 = arBounding[1]; //Min Y
                nX1 = arBounding[2]; //Max X
                nY1 = arBounding[3]; //Max Y
                // The vertical table starts StatTableSpace below min Y and is shifted left by the
                // first column's width, so its XSpace-wide data columns start at min X and line up
                // with the grid spacing.
                double nVGap = nY0 - nYTableSpace; //Y Axis space
                arBasePoint[0] = nX0 - nFirstColWidth;
                arBasePoint[1] = nVGap;
                // The table has 4 rows and nCellRows+2 columns: column 0 holds totals and columns
                // 1 to nCellRows+1 hold one entry each.
                AcadTable oTable = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddTable(arBasePoint, 4, nCellRows + 2, nCellHeight, nXSpace);
                oTable.TitleSuppressed = true;
                oTable.HeaderSuppressed = true;
                // With title and header suppressed, row 0 is an ordinary data row and its cells
                // are unmerged so each column can take its own values.
                oTable.UnmergeCells(0, 0, 0, nCellRows + 1);
                AcadEntity oTableEntityEntiry = (AcadEntity)oTable;
                EO_General.SetXData(ref oTableEntityEntiry, sXDataName);
                oTable = (AcadTable)oTableEntityEntiry;
                oTable.SetColumnWidth(0, nFirstColWidth);
                oTable.Layer = sStatTableLayer;
                oTable.StyleName = sTableStyleName;
                oTable.TrueColor = oColor;
                if ((double)(rotation_angle_value) != 0)
                {
                    oTable.Rotate(Utilities.BasePoint, rotation_angle_value);
                }
                if (!statistical_table)
                {
                    oTable.Visible = false;
                }

                CurProgressBar.Maximum = nCellRows + 2;
                CurProgressBar.Value = 0;
                // Regeneration is suppressed while the many cells are filled and turned back on
                // right after the loop.
                oTable.RegenerateTableSuppressed = true;
                nVerFill = 0;
                nVerCut = 0;
                // Sums run over entries 0 to nCellRows, and column k shows entry k-1. Rows 0-1
                // hold fill and rows 2-3 hold cut. In the last pass column 0 gets both totals,
                // with text placed in rows 0 to 3 per its own calls. For example, entries (5,1)
                // and (3,2) give totals 8 and 3.
                for (k = 0; k <= nCellRows + 1; k++)
                {
                    if (k <= nCellRows)
                    {
                        nVerFill += arVerVolume[k, 0];
                        nVerCut += arVerVolume[k, 1];
                    }
                    if (k > 0)
                    {
                        // Rows 0-1 and 2-3 are merged in each data column, so each fill or cut
                        // value fills two rows.
                        oTable.MergeCells(0, 1, k, k);
                        oTable.MergeCells(2, 3, k, k);
                        oTable.SetText(0, k, EO_General.FormatDouble(arVerVolume[k - 1, 0], 1));
                        oTable.SetCellContentColor(0, k, oTxtColor);
                        oTable.SetText(2, k, EO_General.FormatDouble(arVerVolume[k - 1, 1], 1));
                        oTable.SetCellContentColor(2, k, oTxtColor);

                        if (k == nCellRows + 1)
                        {
                            oTable.SetText(0, 0, EO_General.FormatDouble(nVerFill, 1));
                            oTable.SetCellContentColor(0, 0, oTxtColor);
                            oTable.SetText(1, 0, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_Fill);
                            oTable.SetCellContentColor(1, 0, oTxtColor);
                            oTable.SetText(2, 0, EO_General.FormatDouble(nVerCut, 1));
                            oTable.SetCellContentColor(2, 0, oTxtColor);
                            oTable.SetText(3, 0, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_Cut);
                            oTable.SetCellContentColor(3, 0, oTxtColor);
                        }
                    }

                    CurProgressBar.Value += 1;
                    TotalProgressBar.Value += 1;
                }
                oTable.RegenerateTableSuppressed = false;

                // The horizontal table's top-left x lies two cell widths plus the first column's
                // width left of min X, at max Y. It has nCellColumn+2 rows of YSpace height and
                // two columns, fill and cut.
                arBasePoint[0] = nX0 - 2 * nCellWidth - nFirstColWidth;
                arBasePoint[1] = nY1;
                oHorTable = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.AddTable(arBasePoint, nCellColumn + 2, 2, nYSpace, nCellWidth);
                oHorTable.TitleSuppressed = true;
                oHorTable.HeaderSuppressed = true;
                oHorTable.UnmergeCells(0, 0, 0, 1);
                AcadEntity oHorTableEntity = (AcadEntity)oHorTable;
                EO_General.SetXData(ref oHorTableEntity, sXDataName);
                oHorTable = (AcadTable)oHorTableEntity;
                // The last row holds only the fill and cut captions, so it is made two text
                // heights tall instead of YSpace.
                oHorTable.SetRowHeight(nCellColumn + 1, (double)(nTextHeight * 2));
                oHorTable.Layer = sStatTableLayer;
                oHorTable.StyleName = sTableStyleName;
                oHorTable.TrueColor = oColor;
                if ((double)(rotation_angle_value) != 0)
                {
                    oHorTable.Rotate(Utilities.BasePoint, rotation_angle_value);
                }

                if (!statistical_table)
                {
                    oHorTable.Visible = false;
                }


                CurProgressBar.Maximum = nCellColumn + 2;
                CurProgressBar.Value = 0;

                oHorTable.RegenerateTableSuppressed = true;
                // Rows are filled in reverse order, so row k shows entry nCellColumn-k and row 0
                // holds the last entry. The final row gets the captions, and this table has no
                // totals.
                for (k = 0; k <= nCellColumn + 1; k++)
                {

                    if (k < nCellColumn + 1)
                    {
                        oHorTable.SetText(k, 0, EO_General.FormatDouble(arHorVolume[nCellColumn - k, 0], 1));
                        oHorTable.SetCellContentColor(k, 0, oTxtColor);
                        oHorTable.SetText(k, 1, EO_General.FormatDouble(arHorVolume[nCellColumn - k, 1], 1));
                        oHorTable.SetCellContentColor(k, 1, oTxtColor);
                    }
                    else
                    {
                        oHorTable.SetText(k, 0, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_Fill);
                        oHorTable.SetCellContentColor(k, 0, oTxtColor);
                        oHorTable.SetText(k, 1, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_Cut);
                        oHorTable.SetCellContentColor(k, 1, oTxtColor);
                    }
                    CurProgressBar.Value += 1;
                    TotalProgressBar.Value += 1;
                }
                oHorTable.RegenerateTableSuppressed = false;
                oColor = null;
            }
        }

        //Delete earthwork line
        public void DeleteThisEarthWorkEntities(ref EO_Setting oSetting, string sXDataName)
        {
            // Passes false so only entities that IsThisEntity matches to this sXDataName are
            // removed.
            DeleteEarthWorkEntities(ref oSetting, sXDataName, false);
        }

        //Delete all earthwork line
        public void DeleteAllEarthWorkEntities(ref EO_Setting oSetting)
        {
            // Passes an empty name with bDelAll true, leaving the match to IsThisEntity's
            // all-entities case.
            DeleteEarthWorkEntities(ref oSetting, "", true);
        }

        /// <summary>
        /// Works in two passes, collecting first and deleting afterwards. Deleting while indexing
        /// ModelSpace by position would shift later indices and skip entities.
        /// </summary>
        public void DeleteEarthWorkEntities(ref EO_Setting oSetting, string sXDataName, bool bDelAll)
        {
            int k, nModelEntityCount, nCollectCount;

            AcadEntity oEntity;
            Microsoft.VisualBasic.Collection oCollect = new Microsoft.VisualBasic.Collection();

            // The count is read once, before any change, and the loop indexes ModelSpace from 0 to
            // count-1.
            nModelEntityCount = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.Count;
            for (k = 0; k <= nModelEntityCount - 1; k++)
            {
                // Any AutoCAD or COM failure while reading one entity skips that entity and moves
                // on to the next.
                try
                {
                    oEntity = (AcadEntity)EWPApplication.AeccXApplication.ActiveDocument.ModelSpace.Item(k);
                    if (oEntity != null)
                    {
                        string sLayer = oEntity.Layer;
                        // Only entities on one of the nine earthwork layers named in the settings
                        // are considered.
                        if (sLayer == oSetting.GridLineLayerName | sLayer == oSetting.PointGrdLayerName | sLayer == oSetting.PointDgnLayerName | sLayer == oSetting.PointNetLayerName | sLayer == oSetting.PtSymbolLayerName | sLayer == oSetting.StatAxisLayerName | sLayer == oSetting.StatTableLayerName | sLayer == oSetting.VolumeCutLayerName | sLayer == oSetting.VolumeFillLayerName)
                        {
                            // Every entity on the statistic axis or table layers is hidden, even
                            // if its tag does not match and it is not deleted.
                            if (sLayer == oSetting.StatAxisLayerName | sLayer == oSetting.StatTableLayerName)
                            {
                                oEntity.Visible = false;
                            }
                            if (EO_General.IsThisEntity(ref oEntity, sXDataName, bDelAll))
                            {
                                oCollect.Add(oEntity, null, null, null);
                            }
                        }
                    }
                }
                catch (Autodesk.AutoCAD.Runtime.Exception)
                {
                }
                catch (System.Runtime.InteropServices.COMException)
                {
                }
            }

            nCollectCount = oCollect.Count;
            // Microsoft.VisualBasic.Collection is 1-based, so the loop runs from 1 to the count.
            for (k = 1; k <= nCollectCount; k++)
            {
                try
                {
                    oEntity = (AcadEntity)oCollect[k];
                    if (oEntity != null)
                    {
                        // A failing Delete is swallowed, and the remaining collected entities are
                        // still processed.
                        oEntity.Delete();
                    }
                }
                catch (Autodesk.AutoCAD.Runtime.Exception)
                {
                }
                catch (System.Runtime.InteropServices.COMException)
                {
                }
            }
        }
      
        #endregion

        #region private function

        /// <summary>
        /// Gets the running AutoCAD application as its COM object, clears the button state and
        /// switches off undo recording for the form's lifetime.
        /// </summary>
        private void EarthWorkConstructionPlanUI_Load(object sender, System.EventArgs e)
        {
            {
                this.AcadApp = (AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication;
                m_buttonclick = ButtonStatus.None;
                EnableUndoRecoding(false);
            }
        }

        private void Help_Button_Click(object sender, System.EventArgs e)
        {
            // Help
            Utilities.OpenHelp(HelpId);
        }

        private void EarthWorkConstructionPlanUI_FormClosing(Object sender, FormClosingEventArgs e)
        {

            // Any close that was not started by a recorded button click is marked as Others, so
            // callers can tell it apart from None and Clicked.
            if (m_buttonclick != ButtonStatus.Clicked)
            {
                m_buttonclick = ButtonStatus.Others;
            }
        }


        private void EarthWorkConstructionPlanUI_FormClosed(Object sender, FormClosedEventArgs e)
        {
            {
                // Pairs with EnableUndoRecoding(false) in the load handler and runs after every
                // close, whatever the button state.
                RecoverUndoRecording();
            }
        }

        //Convert the unit of volume to cubic yard when the drawing unit is imperial
        private double ConvertImperialVolumeToCubicYard(double volume)
        {
            // A cubic yard is 27 cubic feet (3³) or 46656 cubic inches (36³). For example, 270 in
            // feet units returns 10; any other drawing unit returns the volume unchanged.
            switch ((EWPApplication.AeccXDocument.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits))
            {
                case AeccDrawingUnitType.eFeet:
                    volume = (double)(volume / (27));
                    break;
                case AeccDrawingUnitType.eInch:
                    volume = (double)(volume / (46656));
                    break;
            }

            return volume;
        }

        /// <summary>
        /// Returns a new colour object on each call: the configured RGB value, or ByLayer when the
        /// setting is -1.
        /// </summary>
        private AcadAcCmColor GetGridLineColor()
        {

            AcadAcCmColor GridLineColor = new AcadAcCmColorClass();
            int GridLineColor_R = 0, GridLineColor_G = 0, GridLineColor_B = 0;
            if (Utilities.EarthWorkSetting.GridLineColor != -1)
            {
                Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.GridLineColor, ref GridLineColor_R, ref GridLineColor_G, ref GridLineColor_B);
                GridLineColor.SetRGB(GridLineColor_R, GridLineColor_G, GridLineColor_B);
            }
            else
            {

                GridLineColor.ColorIndex = AcColor.acByLayer;
            }
            return GridLineColor;
        }
        #endregion

        #region Dispose
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit dispose; the base class is
            // always called.
            if (disposing && (components != null))
            {
                 components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
    }

}
