/*
 * Builds the earthwork annotation for a plan in the active drawing. It creates or rebuilds a TIN
 * volume surface from a base surface and a comparison surface. It adds model-space text for point
 * elevations and cut/fill differences, point symbols, a point symbol table and region fill/cut
 * volumes. Each created text or table goes through EO_General.SetXData with the caller's XData
 * name before its layer, alignment, color and style are set. It is then rotated about
 * Utilities.BasePoint when rotation_angle_value is nonzero. Colors come from
 * Utilities.EarthWorkSetting, where -1 falls back to ByLayer; sizes, layers, styles and precision
 * come from the EO_Setting passed by reference.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AECC.Interop.Land;

namespace AeccEarthWorkPlan
{
    public partial class EarthWorkConstructionPlanUI : System.Windows.Forms.Form
    {
        /// <summary>
        /// 计算基准曲面和比较曲面的土方量，并且生成土方量曲面
        /// </summary>
        /// <param name="sBaseSurfName">基准曲面名称</param>
        /// <param name="sCompareSurfName">比较曲面名称</param>
        /// <param name="sTinVolSurfName">土方量曲面名称</param>
        public AeccTinVolumeSurface CreateTinVolumeSurface(string sBaseSurfName, string sCompareSurfName, string sTinVolSurfName)
        {
            // Stays null, and is returned as null, when either source surface is missing or the
            // creation call throws.
            AeccTinVolumeSurface oTinVolSurf = null;
            bool bIsExist = false;
            AeccSurfaces oSurfs = EWPApplication.AeccXDocument.Surfaces;

            string sDescription;
            AeccTinVolumeCreationData oTVCData;
            AeccSurface oBaseSurf, oCompareSurf;

            //查找指定土方量曲面是否已经存在
            foreach (AeccSurface oSurface in g_oAllSurfs)
            {
                // An exception while reading Type or DisplayName of one surface is swallowed, so
                // the scan of g_oAllSurfs moves on to the next surface.
                try
                {
                    if (oSurface.Type == AeccSurfaceType.aeccSurfaceTypeTinVolume && oSurface.DisplayName == sTinVolSurfName)
                    {
                        oTinVolSurf = ((AeccTinVolumeSurface)oSurface);
                        bIsExist = true;
                        break;
                    }
                    else
                    {
                        continue;
                    }
                }
                catch {
                
                }
            }

            //如土方量曲面已经存在，则删除之
            if (bIsExist)
            {
                // Resetting the flag makes the following block run on both paths, so a volume
                // surface with the same name is removed and then recreated, never reused.
                bIsExist = false;
                EWPApplication.AeccXDocument.Surfaces.Remove(sTinVolSurfName);
            }
            oTVCData = new AeccTinVolumeCreationDataClass();
            if (!bIsExist)
            {
                sDescription = "Dynamic Create";
                // Both surfaces are looked up by name on the document's collection. If either
                // yields null, the method returns null before any creation data is filled in.
                oBaseSurf = (EWPApplication.AeccXDocument.Surfaces)[sBaseSurfName];
                oCompareSurf = (EWPApplication.AeccXDocument.Surfaces)[sCompareSurfName];
                if ((oBaseSurf == null) | (oCompareSurf == null))
                {
                    return null;
                }
                try
                {
                    //生成土方量曲面数据
                    oTVCData.BaseSurface = (oBaseSurf);
                    oTVCData.ComparisonSurface = (oCompareSurf);
                    // The new surface's layer, base layer and style are all taken from the
                    // comparison surface, not the base surface.
                    oTVCData.Layer = oCompareSurf.Layer;
                    oTVCData.Description = sDescription;
                    oTVCData.Name = sTinVolSurfName;
                    oTVCData.Style = oCompareSurf.StyleName;
                    oTVCData.BaseLayer = (oCompareSurf.Layer);

                    //土方量曲面对象
                    AeccTinVolumeSurface oTVS = oSurfs.AddTinVolumeSurface(oTVCData);
                    oTVCData = null;
                    oTinVolSurf = oTVS;
                }
                catch (Exception)
                {
                    // A failure shows a message box and returns null; by this point any previous
                    // volume surface of that name has already been removed.
                    Microsoft.VisualBasic.Interaction.MsgBox(AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_GenerateVolSurfaceError, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, AeccEarthWorkPlan.Properties.Resources.Error);
                    oTVCData = null;
                    oTinVolSurf = null;
                }
            }
            return oTinVolSurf;
        }

        /// <summary>
        /// 考虑符合设置数据，对指定点添加点位、高程文字
        /// </summary>
        public void LabelPoint(double nX, double nY, double nGrdElev, double nDgnElev, ref EO_Setting oSetting, string sXDataName)
        {
            // Adds up to three texts around the point (nX, nY): existing ground elevation, design
            // elevation and their difference. Each text has its own height, layer, location index,
            // color and style from the settings.
            string sGrdElev, sDgnElev, sCutFill;
            double nTextGrdElevHeight, nTextDgnElevHeight, nTextCutFillHeight;
            string sGrdLayerName, sDgnLayerName, sCutFillLayerName;
            AcadText oTextGrdElev, oTextDgnElev, oTextCutFill;
            int nGrdLocIndex, nDgnLocIndex, nCutFillLocIndex;
            //文字插入点计算结果
            int nGrdAlignment = 0, nDgnAlignment = 0, nCutFillAlignment = 0;
            double[] nGrdLocP = new double[3], nDgnLocP = new double[3], nCutFillLocP = new double[3];

            int nFormatNumber;
            double nCutFill;
            // ByLayer color, used for any text whose configured color value is -1.
            AcadAcCmColor oTextColor = new AcadAcCmColorClass();
            oTextColor.ColorIndex = AcColor.acByLayer;

            AcadAcCmColor oGridTextColor = new AcadAcCmColorClass();
            AcadAcCmColor oDgnTextColor = new AcadAcCmColorClass();
            AcadAcCmColor oNetTextColor = new AcadAcCmColorClass();
            int r = 0;
            int g = 0;
            int b = 0;

            // r, g and b are reused: each GetRGBValue call overwrites them before the matching
            // SetRGB, so the order of each pair matters.
            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.PointGrdTxtColor, ref r, ref g, ref b);
            oGridTextColor.SetRGB(r, g, b);
            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.PointDgnTxtColor, ref r, ref g, ref b);
            oDgnTextColor.SetRGB(r, g, b);
            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.PointNetTxtColor, ref r, ref g, ref b);
            oNetTextColor.SetRGB(r, g, b);


            nCutFill = nDgnElev - nGrdElev;//原地面标高与设计标高的差为填挖方值

            nFormatNumber = oSetting.PointFormatNumber;//标高格式化精度
            nTextGrdElevHeight = oSetting.PointGrdTxtHeight;//原地面标高文字的高度
            nTextDgnElevHeight = oSetting.PointDgnTxtHeight;//设计标高文字的高度
            nTextCutFillHeight = oSetting.PointNetTxtHeight;//填挖方文字的高度
            sGrdLayerName = oSetting.PointGrdLayerName;//原地面标高文字的图层名称
            sDgnLayerName = oSetting.PointDgnLayerName;//设计标高文字的图层名称
            sCutFillLayerName = oSetting.PointNetLayerName;//填挖方文字的图层名称
            nGrdLocIndex = oSetting.PointGrdLocIndex;//原地面标高文字的定位位置序号
            nDgnLocIndex = oSetting.PointDgnLocIndex;//设计标高文字的定位位置序号
            nCutFillLocIndex = oSetting.PointNetLocIndex;//填挖方文字的定位位置序号
            string sTextStyleName = oSetting.TextStyleName;

            sGrdElev = EO_General.FormatDouble(nGrdElev, nFormatNumber);
            sDgnElev = EO_General.FormatDouble(nDgnElev, nFormatNumber);
            sCutFill = EO_General.FormatDouble(nCutFill, nFormatNumber);

            if (nCutFill > 0)
            {
                sCutFill = "+" + sCutFill;
            }

            // All label points lie at z = 0.
            nGrdLocP[2] = 0.0f;
            nDgnLocP[2] = 0.0f;
            nCutFillLocP[2] = 0.0f;

            //检验三个标高文字的定位位置是否冲突，如有冲突则采用默认位置
            CheckLocIndex(ref nGrdLocIndex, ref nDgnLocIndex, ref nCutFillLocIndex);

            //取得点位、三个标高文字的定位坐标
            GetPointLocation(nGrdLocIndex, nX, nY, ref nGrdLocP[0], ref nGrdLocP[1], ref nGrdAlignment, nTextGrdElevHeight);
            // CheckLocIndex must run before these three calls so that no two texts share a corner.
            // An index outside 0–3 leaves that text's x, y and alignment at 0.
            GetPointLocation(nDgnLocIndex, nX, nY, ref nDgnLocP[0], ref nDgnLocP[1], ref nDgnAlignment, nTextDgnElevHeight);
            GetPointLocation(nCutFillLocIndex, nX, nY, ref nCutFillLocP[0], ref nCutFillLocP[1], ref nCutFillAlignment, nTextCutFillHeight);

            if (nGrdElev != Utilities.trash_data)
            {
                //加入原地面的标高文字
                oTextGrdElev = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sGrdElev, nGrdLocP, nTextGrdElevHeight);
                // SetXData takes the entity by reference, so the text is re-read from oEntity
                // afterwards. Every later property set then goes to that reference.
                AcadEntity oEntity = (AcadEntity)oTextGrdElev;
                EO_General.SetXData(ref oEntity, sXDataName);

                oTextGrdElev = (AcadText)oEntity;
                oTextGrdElev.Layer = sGrdLayerName;
                // With a non-default alignment AutoCAD positions text by its alignment point, so
                // the point is assigned after the alignment. The array is cloned so the entity
                // gets its own copy.
                oTextGrdElev.Alignment = (AcAlignment)nGrdAlignment;
                oTextGrdElev.TextAlignmentPoint = (double[])nGrdLocP.Clone();
                if (Utilities.EarthWorkSetting.PointGrdTxtColor != -1)
                {
                    oTextGrdElev.TrueColor = oGridTextColor;
                }
                else
                {
                    oTextGrdElev.TrueColor = oTextColor;
                }
                oTextGrdElev.StyleName = oSetting.EGElevationTextStyleName;

                // Rotation is applied last, after position and alignment, turning the text about
                // the shared base point by the same angle as the other labels. AutoCAD's Rotate
                // takes radians.
                if (rotation_angle_value != 0.0d)
                {
                    oTextGrdElev.Rotate(Utilities.BasePoint, rotation_angle_value);
                }
            }

            if (nDgnElev != Utilities.trash_data)
            {
                //加入设计标高文字
                oTextDgnElev = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sDgnElev, nDgnLocP, nTextDgnElevHeight);
                AcadEntity oEntity = (AcadEntity)oTextDgnElev;
                EO_General.SetXData(ref oEntity, sXDataName);

                oTextDgnElev = (AcadText)oEntity;
                oTextDgnElev.Layer = sDgnLayerName;
                oTextDgnElev.Alignment = (AcAlignment)nDgnAlignment;
                oTextDgnElev.TextAlignmentPoint = (double[])nDgnLocP.Clone();

                if (Utilities.EarthWorkSetting.PointDgnTxtColor != -1)
                {
                    oTextDgnElev.TrueColor = oDgnTextColor;
                }
                else
                {
                    oTextDgnElev.TrueColor = oTextColor;
                }
                oTextDgnElev.StyleName = oSetting.FGElevationTextStyleName;

                if (rotation_angle_value != 0.0d)
                {
                    oTextDgnElev.Rotate(Utilities.BasePoint, rotation_angle_value);
                }
            }

            // The test is on the raw difference, so only an exact zero suppresses the cut/fill
            // text.
            if (nCutFill != 0.0d)
            {
                //加入填挖方文字
                oTextCutFill = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sCutFill, nCutFillLocP, nTextCutFillHeight);

                AcadEntity oEntity = (AcadEntity)oTextCutFill;
                EO_General.SetXData(ref oEntity, sXDataName);

                oTextCutFill = (AcadText)oEntity;
                oTextCutFill.Layer = sCutFillLayerName;
                oTextCutFill.Alignment = (AcAlignment)nCutFillAlignment;
                oTextCutFill.TextAlignmentPoint = (double[])nCutFillLocP.Clone();
                if (Utilities.EarthWorkSetting.PointNetTxtColor != -1)
                {
                    oTextCutFill.TrueColor = oNetTextColor;
                }
                else
                {
                    oTextCutFill.TrueColor = oTextColor;
                }
                oTextCutFill.StyleName = oSetting.CutFillElevationTextStyleName;

                if (rotation_angle_value != 0.0d)
                {
                    oTextCutFill.Rotate(Utilities.BasePoint, rotation_angle_value);
                }
            }

            oTextColor = null;
        }

        /// <summary>
        /// 取得指定数字的处理结果（可选择数字或者字母）
        /// </summary>
        public string GetSymbolNumber(int nIndex, int nNumber, int nLabelSymbolFlag, bool bIsHoriz, bool bIsContourPt)
        {
            // A flag of 0 returns the number in decimal and 1 returns a letter code. Any other
            // flag returns an empty string.
            string sRet = "";
            int nA, nB, nChr;

            if (nLabelSymbolFlag == 0)
            {
                //使用数字表示
                sRet = nNumber.ToString();
            }
            else if (nLabelSymbolFlag == 1)
            {
                //使用字母表示
                if (bIsHoriz)
                {
                    // 65 and 97 are the ASCII codes of 'A' and 'a'; horizontal labels use upper
                    // case and the others lower case.
                    nChr = 65;
                }
                else
                {
                    nChr = 97;
                }

                while (true)
                {
                    // Bijective base-26 digits are produced right to left. For example, 28 → 27
                    // gives nA 1, nB 1 → "B", then a leading 'A' → "AB". 27 gives "AA", 26 gives
                    // "Z" and 702 gives "ZZ". Above that the loop repeats on nA, so 703 gives
                    // "AAA". An input of 0 becomes -1, giving the character before 'A'.
                    nNumber -= 1;
                    nA = (int)((double)nNumber / 26);
                    nB = nNumber - nA * 26;
                    sRet = ((char)(nChr + nB)).ToString() + sRet;
                    if (nA <= 26)
                    {
                        if (nA > 0)
                        {
                            sRet = ((char)(nChr + nA - 1)).ToString() + sRet;
                        }
                        break;
                    }
                    else
                    {
                        nNumber = nA;
                    }
                }

                // Contour points are prefixed with "C". Others are prefixed with the decimal
                // nIndex; for example nIndex 3, nNumber 2 and horizontal give "3B".
                if (bIsContourPt)
                {
                    sRet = "C" + sRet;
                }
                else
                {
                    sRet = nIndex.ToString() + sRet;
                }
            }
            return sRet;
        }

        /// <summary>
        /// 标注指定点位的符号
        /// </summary>
        public void LabelPtSymbol(double nX, double nY, string sNumber, ref EO_Setting oSetting, string sXDataName)
        {
            // Places one symbol text centred on (nX, nY), on the symbol layer with ByLayer color
            // and the general text style, then applies the shared rotation.
            AcadText oText;
            double[] nTextP = new double[3];
            AcadAcCmColor pColor = new AcadAcCmColorClass();
            pColor.ColorIndex = AcColor.acByLayer;

            nTextP[0] = nX;
            nTextP[1] = nY;
            nTextP[2] = 0.0f;
            oText = ((AcadModelSpace)EWPApplication.AeccXApplication.ActiveDocument.ModelSpace).AddText(sNumber, nTextP, oSetting.PtSymbolTxtHeight);

            AcadEntity oEntity = (AcadEntity)oText;
            EO_General.SetXData(ref oEntity, sXDataName);

            oText = (AcadText)oEntity;
            oText.Layer = oSetting.PtSymbolLayerName;
            oText.Alignment = AcAlignment.acAlignmentMiddleCenter;
            // Middle-centre alignment positions the text by its alignment point, so the same
            // coordinates are assigned again here.
            oText.TextAlignmentPoint = (double[])nTextP.Clone();
            oText.TrueColor = pColor;
            oText.StyleName = oSetting.TextStyleName;
            if (rotation_angle_value != 0.0d)
            {
                oText.Rotate(Utilities.BasePoint, rotation_angle_value);
            }

            pColor = null;
        }

        /// <summary>
        /// 标注点位符号表格
        /// </summary>
        public void LabelPtSymbolTable(double nMaxX, double nMaxY, ref Microsoft.VisualBasic.Collection PtSymbolCol, ref EO_Setting oSetting, string sXDataName, ref ProgressBar CurProgressBar, ref ProgressBar TotalProgressBar)
        {
            // Builds a table of nCount + 2 rows and 4 columns. Row 0 holds the title, row 1 the
            // column headings, and each later row one item of PtSymbolCol. An empty collection
            // draws nothing.
            int nRow;
            double[] InsertPoint = new double[3];
            int nFormatNumber;
            double nDirHeight, nVerHeight;
            AcadAcCmColor pColor = new AcadAcCmColorClass();
            pColor.ColorIndex = AcColor.acByLayer;
            // PtSymbolCol is a VB Collection, so its items are indexed from 1 to Count.
            int nCount = PtSymbolCol.Count;

            if (nCount > 0)
            {
                AcadModelSpace oModelSpace = EWPApplication.AeccXApplication.ActiveDocument.ModelSpace;

                nFormatNumber = oSetting.PointFormatNumber;
                // Places the table to the right of the plan. Example: nMaxX 1000, StatAxisSpace 10
                // and a drawn stat grid with axis length 20 give x = 1000 + 15 + 20 = 1035.
                // Without the grid, x = 1015.
                InsertPoint[0] = nMaxX + oSetting.StatAxisSpace * 1.5d + (oSetting.DrawStatGridSpace ? oSetting.StatAxisLength : 0.0d);
                InsertPoint[1] = nMaxY;
                InsertPoint[2] = 0.0d;
                // Row height is text height plus 2 and column width is three rows. For example, a
                // text height of 2.5 gives rows of 4.5 and columns of 13.5.
                nDirHeight = oSetting.SymbolTableTxtHeight + 2.0d;
                nVerHeight = nDirHeight * 3.0d;

                //创建表对象
                IAcadTable oTab = oModelSpace.AddTable(InsertPoint, nCount + 2, 4, nDirHeight, nVerHeight);
                AcadEntity oEntity = (AcadEntity)oTab;
                EO_General.SetXData(ref oEntity, sXDataName);

                oTab = (IAcadTable)oEntity;
                oTab.Layer = oSetting.PtSymbolLayerName;
                oTab.StyleName = oSetting.SymbolTableStyleName;
                oTab.TrueColor = pColor;

                oTab.SetRowHeight(0, nDirHeight);
                oTab.SetRowHeight(1, nDirHeight);
                oTab.SetText(0, 0, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_PointSymbolTable);
                oTab.SetText(1, 0, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_PointSymbol);
                oTab.SetText(1, 1, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_PointExistElevation);
                oTab.SetText(1, 2, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_PointFinishElevation);
                oTab.SetText(1, 3, AeccEarthWorkPlan.Properties.Resources.str_EarthWorkConstructionPlanUI_PointCutFillHeight);

                // The current bar counts data rows from 0 up to nCount, one step per row.
                CurProgressBar.Minimum = 0;
                CurProgressBar.Maximum = nCount;

                //暂停表对象的reactor
                oTab.RegenerateTableSuppressed = true;

                //将点位表格数据填入表中
                for (nRow = 1; nRow <= nCount; nRow++)
                {
                    object[] oItem;
                    // Collection index nRow maps to table row nRow + 1, because rows 0 and 1 hold
                    // the title and headings.
                    oItem = (object[])PtSymbolCol[nRow];
                    oTab.SetRowHeight(nRow + 1, nDirHeight);
                    // An UBound of 2 means exactly three elements: symbol, existing elevation and
                    // design elevation. Any other shape leaves that row's cells empty but still
                    // sizes the row. Column 3 is design minus existing, matching the sign used in
                    // LabelPoint.
                    if (Microsoft.VisualBasic.Information.UBound(oItem, 1) == 2)
                    {
                        oTab.SetText(nRow + 1, 0, oItem[0].ToString());
                        oTab.SetText(nRow + 1, 1, EO_General.FormatDouble(Convert.ToDouble(oItem[1]), nFormatNumber));
                        oTab.SetText(nRow + 1, 2, EO_General.FormatDouble(Convert.ToDouble(oItem[2]), nFormatNumber));
                        oTab.SetText(nRow + 1, 3, EO_General.FormatDouble(Convert.ToDouble(oItem[2]) - Convert.ToDouble(oItem[1]), nFormatNumber));
                    }
                    CurProgressBar.Value = nRow;
                    // The total bar advances once, at the middle row. For example, nCount 7 gives
                    // Int(3.5) = 3. With nCount 1 the target is 0, which nRow never reaches, so
                    // the bar does not move.
                    if (nRow == Microsoft.VisualBasic.Conversion.Int(nCount / 2.0d))
                    {
                        // The guard keeps Value from passing Maximum, which WinForms rejects with
                        // an exception.
                        if (TotalProgressBar.Value < TotalProgressBar.Maximum)
                        {
                            TotalProgressBar.Value += 1;
                        }
                    }
                }

                //继续表对象的reactor
                oTab.RegenerateTableSuppressed = false;
                pColor = null;
            }
        }

        /// <summary>
        /// 避免标高文字冲突
        /// </summary>
        public void CheckLocIndex(ref int nGrdLocIndex, ref int nDgnLocIndex, ref int nNetLocIndex)
        {
            //三个标高文字的定位点号，如果有任意两个相同，则此三个标高采用默认点号
            if (((nGrdLocIndex == nDgnLocIndex) | (nGrdLocIndex == nNetLocIndex)) | (nDgnLocIndex == nNetLocIndex))
            {
                // When any two indices clash, all three are replaced, not just the clashing one;
                // for example 2, 2, 0 becomes 2, 3, 1. Distinct values are passed through without
                // a range check.
                nGrdLocIndex = 2;//右下
                nDgnLocIndex = 3;//右上
                nNetLocIndex = 1;//左上
            }
        }

        /// <summary>
        /// 取得文字的定位点位置
        /// </summary>
        public void GetPointLocation(int nLocIndex, double nX, double nY, ref double nLocX, ref double nLocY, ref int nAlignment, double nHeight)
        {
            // The offset is one fifth of the text height, so a height of 2.5 puts the anchor 0.5
            // from the point on each axis. Each case pairs the offset direction with the opposite
            // corner alignment, so the text grows away from the point. Index 0 puts the text
            // lower-left, 1 upper-left, 2 lower-right and 3 upper-right.
            double nOffset = nHeight / 5.0f;
            switch (nLocIndex)
            {
                case 0:
                    //右上角对齐
                    nLocX = nX - nOffset;
                    nLocY = nY - nOffset;
                    nAlignment = (int)AcAlignment.acAlignmentTopRight;
                    break;
                case 1:
                    //右下角对齐
                    nLocX = nX - nOffset;
                    nLocY = nY + nOffset;
                    nAlignment = (int)AcAlignment.acAlignmentBottomRight;
                    break;
                case 2:
                    //左上角对齐
                    nLocX = nX + nOffset;
                    nLocY = nY - nOffset;
                    nAlignment = (int)AcAlignment.acAlignmentTopLeft;
                    break;
                case 3:
                    //左下角对齐
                    nLocX = nX + nOffset;
                    nLocY = nY + nOffset;
                    nAlignment = (int)AcAlignment.acAlignmentBottomLeft;
                    break;
                // Any other index leaves nLocX, nLocY and nAlignment as the caller set them.
                default:
                    break;
            }
        }

        /// <summary>
        /// 标注区域土方的单值
        /// </summary>
        public void LabelVolume(double[] oBoundingBox, double nFillVolume, double nCutVolume, ref EO_Setting oSetting, string sXDataName)
        {
            // Labels a region's fill volume with "+" and its cut volume with "-". Their placement
            // inside oBoundingBox depends on which of the two is nonzero.
            string sFillVolume, sCutVolume;
            double minx, miny, maxx, maxy;
            bool bIsFillZero, bIsCutZero;
            double[] nFillLocP = new double[3];
            double[] nCutLocP = new double[3];
            double nTextFillVolumeHeight, nTextCutVolumeHeight;
            string sFillLayerName, sCutLayerName, sTextStyleName;
            AcadText oTextFill, oTextCut;
            bool bIsDrawVolumeFrame;

            AcadAcCmColor oTextColor = new AcadAcCmColorClass();
            AcadAcCmColor oFillTextColor = new AcadAcCmColorClass();
            AcadAcCmColor oCutTextColor = new AcadAcCmColorClass();

            int r = 0;
            int g = 0;
            int b = 0;

            // r, g and b are shared scratch values, overwritten by each GetRGBValue call before
            // the matching SetRGB.
            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.VolumeFillTxtColor, ref r, ref g, ref b);
            oFillTextColor.SetRGB(r, g, b);

            Utilities.EarthWorkSetting.GetRGBValue(Utilities.EarthWorkSetting.VolumeCutTxtColor, ref r, ref g, ref b);
            oCutTextColor.SetRGB(r, g, b);

            sFillVolume = EO_General.FormatDouble(nFillVolume, oSetting.VolumeFormatNumber);
            sCutVolume = EO_General.FormatDouble(nCutVolume, oSetting.VolumeFormatNumber);

            // The zero test parses back the formatted string, so it judges each volume as it would
            // be displayed at VolumeFormatNumber precision, not as the raw double.
            bIsFillZero = EO_General.IsEqual(Convert.ToDouble(sFillVolume), 0.0d);
            bIsCutZero = EO_General.IsEqual(Convert.ToDouble(sCutVolume), 0.0d);

            if (bIsFillZero & bIsCutZero)
            {
                //如果填、挖均为0，则不进行标注
                return;
            }

            // An UBound of 3 means exactly four elements, read in the order minx, maxx, miny,
            // maxy. Any other length draws nothing.
            if (Microsoft.VisualBasic.Information.UBound(oBoundingBox, 1) == 3)
            {

                minx = oBoundingBox[0];
                maxx = oBoundingBox[1];
                miny = oBoundingBox[2];
                maxy = oBoundingBox[3];

                oTextColor.ColorIndex = AcColor.acByLayer;

                // 标注位置计算（暂未考虑旋转）
                nTextFillVolumeHeight = oSetting.VolumeFillTxtHeight;
                nTextCutVolumeHeight = oSetting.VolumeCutTxtHeight;
                sFillLayerName = oSetting.VolumeFillLayerName;
                sCutLayerName = oSetting.VolumeCutLayerName;
                sTextStyleName = oSetting.TextStyleName;
                bIsDrawVolumeFrame = oSetting.DrawVolumeTxtFrame;

                sFillVolume = "+" + sFillVolume;
                sCutVolume = "-" + sCutVolume;

                nFillLocP[2] = 0.0f;
                nCutLocP[2] = 0.0f;

                // Only fill is nonzero: one centred text goes at the box centre; for example a box
                // of 0–100 by 0–50 puts it at (50, 25).
                if (bIsCutZero & !bIsFillZero)
                {
                    nFillLocP[0] = minx + (maxx - minx) / 2;
                    nFillLocP[1] = miny + (maxy - miny) / 2;
                    //填方(居中对齐)
                    oTextFill = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sFillVolume, nFillLocP, nTextFillVolumeHeight);
                    AcadEntity oEntity = (AcadEntity)oTextFill;
                    EO_General.SetXData(ref oEntity, sXDataName);

                    oTextFill = (AcadText)oEntity;
                    oTextFill.Layer = sFillLayerName;
                    if (Utilities.EarthWorkSetting.VolumeFillTxtColor != -1)
                    {
                        oTextFill.TrueColor = oFillTextColor;
                    }
                    else
                    {
                        oTextFill.TrueColor = oTextColor;
                    }


                    // Centred alignment positions the text by its alignment point, so the centre
                    // is assigned again after the alignment.
                    oTextFill.Alignment = AcAlignment.acAlignmentMiddleCenter;
                    oTextFill.TextAlignmentPoint = (double[])nFillLocP.Clone();
                    oTextFill.StyleName = oSetting.FillVolumeTextStyleName;

                    if (rotation_angle_value != 0.0d)
                    {
                        oTextFill.Rotate(Utilities.BasePoint, rotation_angle_value);
                    }

                    if (bIsDrawVolumeFrame)
                    {
                        DrawTextFrameRect(ref oTextFill, sXDataName);
                    }

                }
                else if (bIsFillZero & !bIsCutZero)
                {
                    // Only cut is nonzero: the same centring as the fill case, using the cut
                    // layer, color and style.
                    nCutLocP[0] = minx + (maxx - minx) / 2;
                    nCutLocP[1] = miny + (maxy - miny) / 2;
                    //挖方(居中对齐)
                    oTextCut = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sCutVolume, nCutLocP, nTextCutVolumeHeight);

                    AcadEntity oEntity = (AcadEntity)oTextCut;
                    EO_General.SetXData(ref oEntity, sXDataName);

                    oTextCut = (AcadText)oEntity;
                    oTextCut.Layer = sCutLayerName;
                    if (Utilities.EarthWorkSetting.VolumeCutTxtColor != -1)
                    {
                        oTextCut.TrueColor = oCutTextColor;
                    }
                    else
                    {
                        oTextCut.TrueColor = oTextColor;
                    }
                    oTextCut.Alignment = AcAlignment.acAlignmentMiddleCenter;
                    oTextCut.TextAlignmentPoint = (double[])nCutLocP.Clone();
                    oTextCut.StyleName = oSetting.CutVolumeTextStyleName;

                    if (rotation_angle_value != 0.0d)
                    {
                        oTextCut.Rotate(Utilities.BasePoint, rotation_angle_value);
                    }

                    if (bIsDrawVolumeFrame)
                    {
                        DrawTextFrameRect(ref oTextCut, sXDataName);
                    }
                }
                else
                {
                    GetVolumeLocation(true, minx, miny, ref nFillLocP[0], ref nFillLocP[1], ref oSetting);
                    GetVolumeLocation(false, maxx, maxy, ref nCutLocP[0], ref nCutLocP[1], ref oSetting);

                    //加入填方文字
                    oTextFill = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sFillVolume, nFillLocP, nTextFillVolumeHeight);
                    //加入挖方文字
                    oTextCut = ((AcadModelSpace)(EWPApplication.AeccXApplication.ActiveDocument.ModelSpace)).AddText(sCutVolume, nCutLocP, nTextCutVolumeHeight);

                    // Both texts are added first and then each one is passed through SetXData;
                    // oEntity is reused for the second call.
                    AcadEntity oEntity = (AcadEntity)oTextFill;
                    EO_General.SetXData(ref oEntity, sXDataName);
                    oTextFill = (AcadText)oEntity;

                    oEntity = (AcadEntity)oTextCut;
                    EO_General.SetXData(ref oEntity, sXDataName);
                    oTextCut = (AcadText)oEntity;


                    oTextFill.Layer = sFillLayerName;
                    oTextCut.Layer = sCutLayerName;
                    if (Utilities.EarthWorkSetting.VolumeFillTxtColor != -1)
                    {
                        oTextFill.TrueColor = oFillTextColor;
                    }
                    else
                    {
                        oTextFill.TrueColor = oTextColor;
                    }
                    if (Utilities.EarthWorkSetting.VolumeCutTxtColor != -1)
                    {
                        oTextCut.TrueColor = oCutTextColor;
                    }
                    else
                    {
                        oTextCut.TrueColor = oTextColor;
                    }
                    oTextFill.Alignment = AcAlignment.acAlignmentBottomLeft;
                    oTextFill.TextAlignmentPoint = (double[])nFillLocP.Clone();
                    oTextCut.Alignment = AcAlignment.acAlignmentTopRight;
                    oTextCut.TextAlignmentPoint = (double[])nCutLocP.Clone();
                    oTextFill.StyleName = oSetting.FillVolumeTextStyleName;
                    oTextCut.StyleName = oSetting.CutVolumeTextStyleName;

                    // Both texts turn about the same base point, so their relative layout is kept.
                    if (rotation_angle_value != 0.0d)
                    {
                        oTextFill.Rotate(Utilities.BasePoint, rotation_angle_value);
                        oTextCut.Rotate(Utilities.BasePoint, rotation_angle_value);
                    }

                    // DrawTextFrameRect is called after rotation, so each call receives its text
                    // in its final placement; fill and cut are framed separately.
                    if (bIsDrawVolumeFrame)
                    {
                        DrawTextFrameRect(ref oTextFill, sXDataName);
                    }

                    if (bIsDrawVolumeFrame)
                    {
                        DrawTextFrameRect(ref oTextCut, sXDataName);
                    }
                }

                oTextColor = null;
            }
        }
    }
}
