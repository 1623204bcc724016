/*
 * Provides the numeric and drawing helpers behind the earthwork plan form: tolerance comparisons,
 * bounding boxes and array growth over flat x,y arrays, XData tagging of grid polylines, an
 * in-place sort, and cut and fill volumes for one grid cell. EO_General's comparisons treat values
 * within 1e-6 of each other as equal, and EO_Geometry's region test builds on them. AddGridLine
 * draws a polyline in model space and tags it through SetXData, and IsThisEntity reads that tag
 * back, so both depend on XDataOutName0 and XDataOutName1 of the shared g_oSetting. EO_Arithmetic
 * takes corner heights in slots 1 to 4 of an array, leaving slot 0 unused, treats positive heights
 * as fill and negative ones as cut, and returns fill and cut volumes through ref parameters.
 */
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.ApplicationServices;
using AeccEarthWorkPlan;
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AeccEarthWorkPlan.Properties;

namespace AeccEarthWorkPlan
{
	public partial class EarthWorkConstructionPlanUI : Form
	{
		public enum ButtonStatus
		{
			None,
			Clicked,
			Others
		}

		public partial class EO_Geometry
		{
			/// <summary>
			/// The bounds are swapped first if reversed, so the two corners may come in either
			/// order. With bIncludeBorder, a point up to 1e-6 outside an edge still counts as
			/// inside. Without it, the point must lie more than 1e-6 inside every edge. Example:
			/// for region 0..10 by 0..10, point (10, 5) gives true with the border and false
			/// without it.
			/// </summary>
			public static bool IsPointInRegion(double nMinX, double nMinY, double nMaxX, double nMaxY, double nX, double nY, bool bIncludeBorder)
			{
				bool isPointInRegion = false;
				double temp;
				if (nMinX > nMaxX)
				{
					temp = nMinX;
					nMinX = nMaxX;
					nMaxX = temp;
				}
				if (nMinY > nMaxY)
				{
					temp = nMinY;
					nMinY = nMaxY;
					nMaxY = temp;
				}
				if (bIncludeBorder)
				{
					if (EO_General.IsLessThan(nX, nMinX) | EO_General.IsLargerThan(nX, nMaxX) | EO_General.IsLessThan(nY, nMinY) | EO_General.IsLargerThan(nY, nMaxY))
					{
						isPointInRegion = false;
					}
					else
					{
						isPointInRegion = true;
					}
				}
				else if (EO_General.IsLargerThan(nX, nMinX) & EO_General.IsLessThan(nX, nMaxX) & EO_General.IsLargerThan(nY, nMinY) & EO_General.IsLessThan(nY, nMaxY))
				{
					isPointInRegion = true;
				}
				else
				{
					isPointInRegion = false;
				}
				return isPointInRegion;
			}

			/// <summary>
			/// Reads arPoint as x,y pairs and writes minimum x, maximum x, minimum y and maximum y
			/// into arBounding[0..3], so the caller must size arBounding to at least four. nRight
			/// ends as the minimum x and nLeft as the maximum x. Returns false and leaves
			/// arBounding untouched when arPoint has fewer than two values, and ignores a trailing
			/// unpaired value. Example: {3,1, 1,5} gives {1,3,1,5}.
			/// </summary>
			public static bool GetBoundingBox(double[] arPoint, ref double[] arBounding)
			{
				bool getBoundingBox = false;
				short i;
				short nUBound;
				double nTempY = 0.0;
				double nRight = 0.0;
				double nTemp = 0.0;
				double nLeft = 0.0;
				nUBound = (short)Microsoft.VisualBasic.Information.UBound(arPoint, 1);
				for (i = 0; i <= nUBound - 1; i += (short)2)
				{
					if (i == 0)
					{
						nRight = arPoint[i];
						nLeft = arPoint[i];
						nTemp = arPoint[i + 1];
						nTempY = arPoint[i + 1];
					}
					else
					{
						nRight = nRight < arPoint[i] ? nRight : arPoint[i];
						nLeft = nLeft > arPoint[i] ? nLeft : arPoint[i];
						nTemp = nTemp < arPoint[i + 1] ? nTemp : arPoint[i + 1];
						nTempY = nTempY > arPoint[i + 1] ? nTempY : arPoint[i + 1];
					}
				}
				if (nUBound > 0)
				{
					getBoundingBox = true;
					arBounding[0] = nRight;
					arBounding[1] = nLeft;
					arBounding[2] = nTemp;
					arBounding[3] = nTempY;
				}

				return getBoundingBox;
			}
		}

		public class EO_General
		{
			public int ReportsHH_hWnd;

			/// <summary>
			/// HH_HELP_CONTEXT is the HTML Help command that opens a topic by its numeric context
			/// id.
			/// </summary>
			public const short HH_HELP_CONTEXT = (short)15;

			public const short IDH_CREATERPT_POINTLIST = (short)1000;

			public const short IDH_CREATERPT_POINTOFFSET = (short)1001;

			public const short IDH_CREATERPT_ALIGNSTAINC = (short)1002;

			public const short IDH_CREATERPT_ALIGNZQTABLE = (short)1003;

			public const short IDH_CREATERPT_ALIGNSTAEQA = (short)1004;

			public const short IDH_CREATERPT_PROFILESTAINC = (short)1005;

			public const short IDH_CREATERPT_PROFILETABLE = (short)1006;

			public const short IDH_EARTHWORKCONSTRUCT = (short)1007;

			public const short IDH_ALIGNSECTIONDATAIN = (short)1008;

			public const short IDH_ALIGNSECTIONDATAOUT = (short)1009;

			/// <summary>
			/// Imports HtmlHelpA, the ANSI entry point of the Windows HTML Help control, with the
			/// window handle and data passed as 32-bit ints.
			/// </summary>
			[DllImport("hhctrl.ocx", EntryPoint = "HtmlHelpA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
			public static extern int ReportsHtmlHelp(int hwndCaller, string pszFile, int uCommand, int dwData);

			/// <summary>
			/// A difference of exactly 1e-6 is neither equal here nor not-equal in IsNotEqual, so
			/// the two tests are not always opposites.
			/// </summary>
			public static bool IsEqual(double nVal1, double nVal2)
			{
				bool isEqual = false;
				if (System.Math.Abs(nVal2 - nVal1) < 0.000001)
				{
					isEqual = true;
				}
				return isEqual;
			}

			public static bool IsNotEqual(double nVal1, double nVal2)
			{
				bool isNotEqual = false;
				if (System.Math.Abs(nVal2 - nVal1) > 0.000001)
				{
					isNotEqual = true;
				}
				return isNotEqual;
			}

			/// <summary>
			/// Values within 1e-6 of each other are neither larger nor smaller, so !IsLargerThan(a,
			/// b) means a is below b or about equal to it.
			/// </summary>
			public static bool IsLargerThan(double nVal1, double nVal2)
			{
				bool isLargerThan = false;
				if (nVal1 - nVal2 > 0.000001)
				{
					isLargerThan = true;
				}
				return isLargerThan;
			}

			/// <summary>
			/// !IsLessThan(h, 0) accepts heights down to -1e-6, which is how GetParameter counts a
			/// near-zero height as fill.
			/// </summary>
			public static bool IsLessThan(double nVal1, double nVal2)
			{
				bool isLessThan = false;
				if (nVal2 - nVal1 > 0.000001)
				{
					isLessThan = true;
				}
				return isLessThan;
			}

			/// <summary>
			/// The bounds are ordered first, and nVal must then lie more than 1e-6 inside both, so
			/// the ends never count. Example: IsBetween(5, 10, 0) swaps to 0..10 and gives true,
			/// while IsBetween(10, 0, 10) gives false.
			/// </summary>
			public static bool IsBetween(double nVal, double nVal1, double nVal2)
			{
				if (nVal1 - nVal2 > 0.000001)
				{
					double temp = nVal1;
					nVal1 = nVal2;
					nVal2 = temp;
				}
				bool isBetween;
				if (EO_General.IsLargerThan(nVal, nVal1) & EO_General.IsLessThan(nVal, nVal2))
				{
					isBetween = true;
				}
				else
				{
					isBetween = false;
				}
				return isBetween;
			}

			/// <summary>
			/// Builds a custom format of "#0" plus nNumber decimal zeros, with nNumber clamped to
			/// 0..10, so at least one integer digit always shows with exactly that many decimals.
			/// Example: nNumber 3 gives "#0.000", and 2.5 with 2 gives "2.50". The current culture
			/// supplies the decimal separator.
			/// </summary>
			public static string FormatDouble(double nDouble, int nNumber)
			{
				int i;
				string nFormateStr = "#0";
				if (nNumber < 0)
				{
					nNumber = 0;
				}
				else if (nNumber > 10)
				{
					nNumber = 10;
				}
				for (i = 1; i <= nNumber; i += 1)
				{
					if (i == 1)
					{
						nFormateStr = nFormateStr + ".0";
					}
					else
					{
						nFormateStr = nFormateStr + "0";
					}
				}
				return nDouble.ToString(nFormateStr);
			}

			/// <summary>
			/// Appends one value by copying into a new array one element longer. nCount must equal
			/// the current length on entry and holds the new length on return. Each call copies the
			/// whole array.
			/// </summary>
			public static void AddDouble(ref double[] arDblArray, ref int nCount, double newDbl)
			{
				nCount++;
				arDblArray = (double[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(arDblArray, new double[nCount]);
				arDblArray[nCount - 1] = newDbl;
			}

			/// <summary>
			/// Works like AddDouble for an x,y pair. nCount counts doubles, not points, and grows
			/// by two, which gives the flat layout that GetBoundingBox reads.
			/// </summary>
			public static void AddPoint(ref double[] arPoint, ref int nCount, double nX, double nY)
			{
				nCount += 2;
				arPoint = (double[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray(arPoint, new double[nCount]);
				arPoint[nCount - 2] = nX;
				arPoint[nCount - 1] = nY;
			}

			/// <summary>
			/// Draws the polyline in model space of the active document, at elevation nElev, on
			/// sLayerName, with colour by layer. It then tags the polyline through SetXData so
			/// IsThisEntity and the remove dialog can find it by sEntName later. points goes
			/// straight to AddLightWeightPolyline, which takes the vertices as flat x,y pairs.
			/// </summary>
			public static AcadLWPolyline AddGridLine(object points, double nElev, string sLayerName, string sEntName)
			{
				IAcadLWPolyline lwPolyline;
				AcadEntity lwPolylineTemp;
				lwPolyline = ((AcadDocument)EWPApplication.AeccXApplication.ActiveDocument).ModelSpace.AddLightWeightPolyline(points);
				lwPolyline.Elevation = nElev;
				lwPolyline.Layer = sLayerName;
				lwPolyline.color = ACAD_COLOR.acByLayer;
				lwPolylineTemp = (AcadEntity)lwPolyline;
				SetXData(ref lwPolylineTemp, sEntName);
				return (AcadLWPolyline)lwPolylineTemp;
			}

			/// <summary>
			/// Writes two XData items: group code 1001 with XDataOutName0 as the application name,
			/// then group code 1000 with XDataOutName1 followed by sEntName. IsThisEntity and
			/// RemoveDialog.GetAllEarthWorkName read exactly this layout, so the codes and their
			/// order must stay in step with them.
			/// </summary>
			public static void SetXData(ref AcadEntity oEntity, string sEntName)
			{
				short[] dataType = new short[2];
				object[] varDataValue = new object[2];
				dataType[0] = (short)1001;
				varDataValue[0] = g_oSetting.XDataOutName0;
				dataType[1] = (short)1000;
				varDataValue[1] = g_oSetting.XDataOutName1 + sEntName;
				oEntity.SetXData(dataType, varDataValue);
			}

			/// <summary>
			/// Reads all XData on the entity and returns true only for the layout SetXData writes.
			/// No XData, or fewer than two values, ends in the catch and gives false. Because
			/// varDataValue always has two slots, the count check passes only when there are
			/// exactly two type codes. With bAll, any text after the XDataOutName1 prefix matches,
			/// compared without case. Otherwise the second value must equal XDataOutName1 +
			/// sEntName exactly, case included.
			/// </summary>
			public static bool IsThisEntity(ref AcadEntity oEntity, string sEntName, bool bAll)
			{
				bool isThisEntity = false;
				object _varDataValue = null;
				object _varDataType = null;
				int nBdIndexDataCode;
				int nBdIndexDataType;
				string c = g_oSetting.XDataOutName0;
				string d = g_oSetting.XDataOutName1;
				oEntity.GetXData("", out _varDataType, out _varDataValue);
				short[] varDataType = (short[])_varDataType;
				var varDataValueTem = (object[])_varDataValue;
				var varDataValue = new string[2];
				try
				{
					varDataValue[0] = varDataValueTem[0].ToString();
					varDataValue[1] = varDataValueTem[1].ToString();
				}
				catch (Exception)
				{
					return false;
				}

				nBdIndexDataCode = Microsoft.VisualBasic.Information.UBound(varDataValue, 1);
				nBdIndexDataType = Microsoft.VisualBasic.Information.UBound(varDataType, 1);
				if (nBdIndexDataCode == nBdIndexDataType & nBdIndexDataCode >= 1)
				{
					bool blValue1 = varDataType[0] == 1001;
					bool blValue2 = varDataType[1] == 1000;
					bool blValue3 = varDataValue[0] == c;
					bool blValue4;
					if (bAll)
					{
						blValue4 = Microsoft.VisualBasic.Strings.InStr(varDataValue[1], d, Microsoft.VisualBasic.CompareMethod.Text) == 1;
					}
					else
					{
						blValue4 = varDataValue[1] == d + sEntName;
					}
					if ((blValue1 & blValue2 & blValue3 & blValue4))
					{
						isThisEntity = true;
					}
				}
				return isThisEntity;
			}

			/// <summary>
			/// Sorts varArray ascending in place between the inclusive indexes iLeft and iRight,
			/// where -2 for either means the array's first or last index. It partitions around the
			/// middle value, moving i up past smaller values and j down past larger ones, and swaps
			/// the pair when they meet. It then sorts both sides; where j stops decides which side
			/// runs first, and both always run. Example: {3,1,2} with -2, -2 takes pivot 1, swaps
			/// to {1,3,2}, then sorts indexes 1..2 to give {1,2,3}.
			/// </summary>
			public static void QuickSort(ref double[] varArray, int iLeft, int iRight)
			{
				double pivot;
				int i, j;
				if (iLeft == -2)
				{
					iLeft = Microsoft.VisualBasic.Information.LBound(varArray, 1);
				}
				if (iRight == -2)
				{
					iRight = Microsoft.VisualBasic.Information.UBound(varArray, 1);
				}
				if (iLeft < iRight)
				{
					int middle = (iLeft + iRight) / 2;
					pivot = varArray[middle];
					i = iLeft;
					j = iRight;
					do
					{
						for (; varArray[i] < pivot; )
						{
							i++;
						}
						for (; varArray[j] > pivot; )
						{
							j--;
						}
						if (i <= j)
						{
							SwapElements(ref varArray, ref i, ref j);
							i++;
							j--;
						}

					} while (i <= j);

					if (j <= middle)
					{
						QuickSort(ref varArray, iLeft, j);
						QuickSort(ref varArray, i, iRight);
					}
					else
					{
						QuickSort(ref varArray, i, iRight);
						QuickSort(ref varArray, iLeft, j);
					}
				}
			}

			public static void SwapElements(ref double[] varItems, ref int iItem1, ref int iItem2)
			{
				double varTemp;
				varTemp = varItems[iItem2];
				varItems[iItem2] = varItems[iItem1];
				varItems[iItem1] = varTemp;
			}

			private static AcadDocument thisDrawing = (AcadDocument)EWPApplication.AeccXDocument;

			/// <summary>
			/// A single settings object shared by every call in this class. Its XDataOutName0 and
			/// XDataOutName1 define the tag that SetXData writes and IsThisEntity checks.
			/// </summary>
			private static EO_Setting g_oSetting = new EO_Setting();
		}

		public class EO_Arithmetic
		{
			/// <summary>
			/// Computes fill and cut for one nXSpace by nYSpace cell from corner heights
			/// arElev[1..4]. The code treats corner i's neighbours as 5-i and 5-TF1(i), and its
			/// diagonal as TF1(i). numTF counts the corners with height 0 or more, and that count
			/// picks the case, which sets both outputs. Example: a 10 by 10 cell with heights
			/// -1,-2,-3,-2 falls in case 0 and gives cut 100 × 8 / 4 = 200.
			/// </summary>
			public static void FourPrismNearArithmetic(double nXSpace, double nYSpace, double[] arElev, ref double nFillVolume, ref double nCutVolume)
			{
				double nMulSpace = nXSpace*nYSpace;
				int i;
				double nTemp, nH1, nH2, nH3;
				nTemp = 0.0;
				nH1 = 0.0;
				nH2 = 0.0;
				nH3 = 0.0;
				int caseVarNumTF;
				caseVarNumTF = numTF(arElev);
				switch (caseVarNumTF)
				{
					case 0:
						nFillVolume = 0.0;
						nCutVolume = nMulSpace*(-(arElev[1] + arElev[2] + arElev[3] + arElev[4]))/4;
						break;
					// One fill corner, the first with height 0 or more. Its volume is h³ × area /
					// (6 (h2 + h)(h3 + h)), where h2 and h3 are the neighbouring depths, and the
					// cut adds that same volume back. Example: area 100, fill height 1 and the
					// other corners -1: fill = 100/24 ≈ 4.17, and cut = 100 × 4 / 6 + 4.17 ≈
					// 70.83.
					case 1:
						for (i = 1; i <= 4; i++)
						{
							if (arElev[i] >= 0)
							{
								nTemp = arElev[i];
								nH1 = System.Math.Abs(arElev[TF1(i)]);
								nH2 = System.Math.Abs(arElev[5-i]);
								nH3 = System.Math.Abs(arElev[5-TF1(i)]);
								break;
							}
						}

						nFillVolume = nMulSpace*System.Math.Pow(nTemp, 3)/(6*(nH2 + nTemp)*(nH3 + nTemp));
						nCutVolume = nMulSpace*(2*nH2 + nH1 + 2*nH3 - nTemp)/6 + nFillVolume;
						break;
					case 2:
						// Fill corners diagonally opposite (1 and 3, or 2 and 4). The mean height, that of
						// the middle of the cell, tells which pair joins across the middle: each corner of
						// the other sign is cut off alone, its triangle taken as in case 1, and the joined
						// pair takes the rest, so fill less cut is the area times the mean height.
						if (arElev[1] >= 0 == arElev[3] >= 0)
						{
							nFillVolume = 0.0;
							nCutVolume = 0.0;
							// Example: area 100 with heights 1,-1,1,-1 gives a mean of 0. Each cut
							// corner then adds 100/24 to the cut, about 8.33 in all, and the fill
							// equals the cut.
							nH1 = (arElev[1] + arElev[2] + arElev[3] + arElev[4])/4;
							for (i = 1; i <= 4; i++)
							{
								nTemp = System.Math.Abs(arElev[i]);
								nH2 = System.Math.Abs(arElev[5-i]);
								nH3 = System.Math.Abs(arElev[5-TF1(i)]);
								if (arElev[i] >= 0 & nH1 < 0)
								{
									nFillVolume += nMulSpace*System.Math.Pow(nTemp, 3)/(6*(nH2 + nTemp)*(nH3 + nTemp));
								}
								else if (arElev[i] < 0 & nH1 >= 0)
								{
									nCutVolume += nMulSpace*System.Math.Pow(nTemp, 3)/(6*(nH2 + nTemp)*(nH3 + nTemp));
								}
							}
							if (nH1 >= 0)
							{
								nFillVolume = nCutVolume + nMulSpace*nH1;
							}
							else
							{
								nCutVolume = nFillVolume - nMulSpace*nH1;
							}
							break;
						}
						// Adjacent fill pair: the loop finds the pair (i, i+1) whose heights are
						// both 0 or more. nH3 and nTemp take those two heights, nH1 the cut corner
						// beside i, which is TF2(i), and nH2 the cut corner beside i+1, which is
						// 10-2i-1-TF2(i). Example: for i = 1, TF2 gives 4 and the other index is
						// 10-1-1-1-4 = 3.
						for (i = 1; i <= 3; i++)
						{
							if (arElev[i] >= 0 & arElev[i + 1] >= 0)
							{
								nH3 = arElev[i];
								nTemp = arElev[i + 1];
								nH1 = System.Math.Abs(arElev[TF2(i)]);
								nH2 = System.Math.Abs(arElev[10-i-i-1-TF2(i)]);
							}
						}
						// All four still at zero means none of the pairs (1,2), (2,3) or (3,4)
						// matched, because a cut corner's absolute height is above zero. The pair
						// is then corners 4 and 1, with cut corners 3 and 2 beside them.
						if (nH2 == nH1 & nH1 == nH3 & nH3 == nTemp & nTemp == 0)
						{
							nH3 = arElev[4];
							nTemp = arElev[1];
							nH1 = System.Math.Abs(arElev[3]);
							nH2 = System.Math.Abs(arElev[2]);
						}
						// Example: area 100, fill corners 1,1 and cut corners -1,-1 give fill =
						// 100 × (1/2 + 1/2) / 4 = 25, and the cut is also 25.
						nFillVolume = nMulSpace*(System.Math.Pow(nH3, 2)/(nH1 + nH3) + System.Math.Pow(nTemp, 2)/(nH2 + nTemp))/4;
						nCutVolume = nMulSpace*(System.Math.Pow(nH2, 2)/(nH2 + nTemp) + System.Math.Pow(nH1, 2)/(nH1 + nH3))/4;
						break;
					case 3:
						// Negates the caller's arElev in place, up to and including the first cut
						// corner (the first above 0 once negated: a fill corner of 0 turns to -0).
						// The single-fill formulas then apply with cut and fill swapped.
						for (i = 1; i <= 4; i++)
						{
							arElev[i] = -arElev[i];
							if (arElev[i] > 0)
							{
								nTemp = System.Math.Abs(arElev[i]);
								nH1 = System.Math.Abs(arElev[TF1(i)]);
								nH2 = System.Math.Abs(arElev[5-i]);
								nH3 = System.Math.Abs(arElev[5-TF1(i)]);
								break;
							}
						}
						nCutVolume = nMulSpace*System.Math.Pow(nTemp, 3)/(6*(nH2 + nTemp)*(nH3 + nTemp));
						nFillVolume = nMulSpace*(2*nH2 + nH1 + 2*nH3 - nTemp)/6 + nCutVolume;
						break;
					// All corners are fill: the volume is the area times the mean height, the
					// mirror of case 0.
					case 4:
						nCutVolume = 0.0;
						nFillVolume = nMulSpace*(arElev[1] + arElev[2] + arElev[3] + arElev[4])/4;
						break;
				}

				return;
			}

			/// <summary>
			/// Splits a square nSpace cell into two triangles along a diagonal and sums their
			/// volumes. nNearFlag 1 uses triangles 1,2,4 and 2,3,4, nNearFlag 2 uses 1,3,4 and
			/// 1,2,3, and 3 averages the two splits. Any other flag leaves both outputs as the
			/// caller passed them.
			/// </summary>
			public static void ThreePrismNearArithmetic(double nSpace, double[] arElev, int nNearFlag, ref double nFillVolume, ref double nCutVolume)
			{
				double nTempF = 0.0;
				double nTempC = 0.0;
				double nTempF2 = 0.0;
				double nTempC2 = 0.0;
				if (nNearFlag == 1 | nNearFlag == 2)
				{
					ThreePrismNearArithmeticCal(nSpace, arElev, nNearFlag, ref nFillVolume, ref nCutVolume);
				}
				else if (nNearFlag == 3)
				{
					ThreePrismNearArithmeticCal(nSpace, arElev, 1, ref nTempF, ref nTempC);
					ThreePrismNearArithmeticCal(nSpace, arElev, 2, ref nTempF2, ref nTempC2);
					nFillVolume = (nTempF + nTempF2) / 2;
					nCutVolume = (nTempC + nTempC2) / 2;
				}
			}

			/// <summary>
			/// Needs arElev with last index 4, holding heights in slots 1..4; otherwise the outputs
			/// are not written. The triangle arrays leave slot 0 unused to match
			/// ThreePrismNearArithmeticSub. The locals start at zero because that method may write
			/// only one output.
			/// </summary>
			private static void ThreePrismNearArithmeticCal(double nSpace, double[] arElev, int nNearFlag, ref double nFillVolume, ref double nCutVolume)
			{
				short nUBound = (short)Microsoft.VisualBasic.Information.UBound(arElev, 1);
				double nTempF = 0.0;
				double nTempC = 0.0;
				double nTemp = 0.0;
				double nTempC2 = 0.0;
				double[] array2 = new double[4];
				double[] array1 = new double[4];
				if (nUBound == 4)
				{
					if (nNearFlag == 1)
					{
						array1[1] = arElev[1];
						array1[2] = arElev[2];
						array1[3] = arElev[4];
						array2[1] = arElev[2];
						array2[2] = arElev[3];
						array2[3] = arElev[4];
					}
					else if (nNearFlag == 2)
					{
						array1[1] = arElev[1];
						array1[2] = arElev[3];
						array1[3] = arElev[4];
						array2[1] = arElev[1];
						array2[2] = arElev[2];
						array2[3] = arElev[3];
					}
					ThreePrismNearArithmeticSub(nSpace, array1, ref nTempF, ref nTempC);
					ThreePrismNearArithmeticSub(nSpace, array2, ref nTemp, ref nTempC2);
					nFillVolume = nTempF + nTemp;
					nCutVolume = nTempC + nTempC2;
				}
			}

			/// <summary>
			/// Computes the volume of one triangle with legs nSpace and corner heights
			/// arElev[1..3]. With no sign change, the volume is the triangle area nSpace²/2 times
			/// the mean height, which is nSpace² × sum / 6. With one odd corner (flag 2 or -2),
			/// that corner's part is nSpace²/6 × h3³ / ((h1+h3)(h2+h3)), and the other side takes
			/// the rest. Example: nSpace 10 with heights 1,1,-1 gives cut = 100/6 × 1/4 ≈ 4.17 and
			/// fill = 100/6 × (0.25 - 1 + 1 + 1) ≈ 20.83.
			/// </summary>
			private static void ThreePrismNearArithmeticSub(double nSpace, double[] arElev, ref double nFillVolume, ref double nCutVolume)
			{
				short nUBound = (short)Microsoft.VisualBasic.Information.UBound(arElev, 1);
				double nTemp1 = 0.0;
				double nTemp2 = 0.0;
				double nTemp3 = 0.0;
				short nFlag = 0;
				if (nUBound == 3)
				{
					GetParameter(arElev, ref nTemp1, ref nTemp2, ref nTemp3, ref nFlag);
					double nA = 0.0;
					// For flags 1 and -1 only one output is written.
					if (nFlag == 1 | nFlag == -1)
					{
						nA = System.Math.Abs(nSpace*nSpace*(nTemp1 + nTemp2 + nTemp3)/6);
						if (nFlag == 1)
						{
							nFillVolume = nA;
						}
						else if (nFlag == -1)
						{
							nCutVolume = nA;
						}
					}
					else if (nFlag == 2 | nFlag == -2)
					{
						double nCutV = System.Math.Abs(nSpace*nSpace/6*nTemp3*nTemp3*nTemp3/((nTemp1 + nTemp3)*(nTemp2 + nTemp3)));
                        double nFillV = System.Math.Abs(nSpace*nSpace/6*(System.Math.Pow(nTemp3, 2)*nTemp3/((nTemp1 + nTemp3)*(nTemp2 + nTemp3)) - nTemp3 + nTemp2 + nTemp1));
						if (nFlag == 2)
						{
							nFillVolume = nFillV;
							nCutVolume = nCutV;
						}
						else if (nFlag == -2)
						{
							nFillVolume = nCutV;
							nCutVolume = nFillV;
						}
					}
				}
				return;
			}

			/// <summary>
			/// Orders the three heights so nH3 is the odd-signed corner. Flag 2 means nH3 is the
			/// only cut, -2 means it is the only fill, and 1 or -1 mean no sign change. A height within
			/// 1e-6 of zero goes with the other two, or counts as fill. Outputs are made absolute at the end.
			/// </summary>
			private static void GetParameter(double[] arElev, ref double nH1, ref double nH2, ref double nH3, ref short nFlag)
			{
				double temp1 = arElev[1];
				double temp2 = arElev[2];
				double temp3 = arElev[3];
				if (!EO_General.IsLessThan(temp1, 0) & !EO_General.IsLessThan(temp2, 0) & !EO_General.IsLessThan(temp3, 0))
				{
					nH1 = temp1;
					nH2 = temp2;
					nH3 = temp3;
					nFlag = 1;
				}
				else if (!EO_General.IsLargerThan(temp1, 0) & !EO_General.IsLargerThan(temp2, 0) & !EO_General.IsLargerThan(temp3, 0))
				{
					nH1 = temp1;
					nH2 = temp2;
					nH3 = temp3;
					nFlag = -1;
				}
				else if (EO_General.IsLessThan(temp1, 0) && !EO_General.IsLessThan(temp2, 0) && !EO_General.IsLessThan(temp3, 0))
				{
					nH1 = temp3;
					nH2 = temp2;
					nH3 = temp1;
					nFlag = 2;
				}
				else if (EO_General.IsLessThan(temp2, 0) && !EO_General.IsLessThan(temp1, 0) && !EO_General.IsLessThan(temp3, 0))
				{
					nH1 = temp1;
					nH2 = temp3;
					nH3 = temp2;
					nFlag = 2;
				}
				else if (EO_General.IsLessThan(temp3, 0) && !EO_General.IsLessThan(temp1, 0) && !EO_General.IsLessThan(temp2, 0))
				{
					nH1 = temp1;
					nH2 = temp2;
					nH3 = temp3;
					nFlag = 2;
				}
				else if (EO_General.IsLargerThan(temp1, 0) & EO_General.IsLessThan(temp2, 0) & EO_General.IsLessThan(temp3, 0))
				{
					nH1 = temp3;
					nH2 = temp2;
					nH3 = temp1;
					nFlag = -2;
				}
				else if (EO_General.IsLargerThan(temp2, 0) & EO_General.IsLessThan(temp1, 0) & EO_General.IsLessThan(temp3, 0))
				{
					nH1 = temp1;
					nH2 = temp3;
					nH3 = temp2;
					nFlag = -2;
				}
				else if (EO_General.IsLargerThan(temp3, 0) & EO_General.IsLessThan(temp1, 0) & EO_General.IsLessThan(temp2, 0))
				{
					nH1 = temp1;
					nH2 = temp2;
					nH3 = temp3;
					nFlag = -2;
				}
				nH1 = System.Math.Abs(nH1);
				nH2 = System.Math.Abs(nH2);
				nH3 = System.Math.Abs(nH3);
			}

			/// <summary>
			/// Counts corners 1..4 with height 0 or more, using no tolerance, unlike GetParameter.
			/// A height of exactly 0 counts as fill, so a cell with corners 0,0,0,0 falls in case 4
			/// with zero fill.
			/// </summary>
			public static short numTF(double[] varH)
			{
				short numTF = 0;
				numTF = 0;
				for (short i = 1; i <= 4; i += 1)
				{
					if (varH[i] >= 0)
					{
						numTF = (short)(numTF + 1);
					}
				}
				return numTF;
			}

			/// <summary>
			/// Returns the diagonally opposite corner: 1 and 3, 2 and 4. Any other input gives 0.
			/// </summary>
			public static short TF1(int i)
			{
				short tf1 = 0;
				switch (i)
				{
					case 1:
						tf1 = (short)(3);
						break;
					case 2:
						tf1 = (short)(4);
						break;
					case 3:
						tf1 = (short)(1);
						break;
					case 4:
						tf1 = (short)(2);
						break;
				}
				return tf1;
			}

			/// <summary>
			/// For i from 1 to 3, returns the corner before i going round the cell, so 1 gives 4.
			/// Any other input gives 0. Case 2 uses it to find the cut corner beside the first
			/// corner of an adjacent fill pair.
			/// </summary>
			public static short TF2(int i)
			{
				short nTw = 0;
				switch (i)
				{
					case 1:
						nTw = (short)(4);
						break;
					case 2:
						nTw = (short)(1);
						break;
					case 3:
						nTw = (short)(2);
						break;
				}
				return nTw;
			}
		}

		private enum Direction
		{
			Left,
			Right,
			Both
		}
    }
}
