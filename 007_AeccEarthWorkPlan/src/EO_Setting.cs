/*
 * Holds the settings for an earthwork grid drawing and applies some of them to the active AutoCAD
 * drawing: grid spacing, layer, text and table style names, text heights and colours, label
 * positions, flags and grid angles. The constructor fills only the names and the config file path.
 * Initialize fills the numeric and flag values, and SetDefault fills both. ReadFromFile and
 * WriteToFile load and save part of the values as one "Key:value" line each, in a fixed order, in
 * a file under the temp folder. InitLayer, InitTextStyle and InitTableStyle create or update
 * drawing objects, using GetRGBValue to split stored colour numbers into red, green and blue.
 */
using System;
using System.IO;
using CAD2010 = Autodesk.AutoCAD.Interop;
using CAD2010Common = Autodesk.AutoCAD.Interop.Common;

namespace AeccEarthWorkPlan
{
	#region Config & Apply Set
	/// <summary>
	/// Each instance takes the application and its active document when it is constructed. The Init
	/// methods work on that document even if another drawing becomes active later.
	/// </summary>
	public class EO_Setting
	{
		#region 枚举常量
		/// <summary>
		/// The values 0 to 7 are used directly as array indexes in InitLayer. TABLE_LAYER must stay
		/// last, because InitLayer takes the layer count as TABLE_LAYER + 1.
		/// </summary>
		private enum LayerType : int
		{
			GRID_LINE_LAYER = 0,				/* 线路图图层 */
			EG_ELEVATION_LAYER,					/* 设计标高图层 */
			FG_ELEVATION_LAYER,					/* 地面标高图层 */
			CUT_FILL_ELEVATION_LAYER,			/* 填挖标高图层 */
			FILL_VOLUME_LAYER,					/* 填方量图层 */
			CUT_VOLUME_LAYER,					/* 挖方量图层 */
			DIMENTSION_LAYER,					/* 标尺图层 */
			TABLE_LAYER,						/* 表格图层 */
		}
		#endregion

		#region 成员变量
		//---------------------------------------------------------------------
		CAD2010.IAcadApplication g_oCivilApp = EWPApplication.AcadXApplication;
		/// <summary>
		/// Read once at construction; InitLayer, InitTextStyle and InitTableStyle all work on this
		/// document.
		/// </summary>
		CAD2010.AcadDocument ThisDrawing = EWPApplication.AcadXApplication.ActiveDocument;
		//---------------------------------------------------------------------

		//网格边长
		private double m_nXSpace;
		/// <summary>
		/// Grid cell size along each axis, 20 by default. WriteToFile saves it with precision 1,
		/// while heights and spacings use 2.
		/// </summary>
		private double m_nYSpace;

		//文件及路径名
		private string m_sFileName;
		/// <summary>
		/// The user's temp folder from Path.GetTempPath. WriteToFile creates it if it is absent,
		/// and m_sFileName is built by appending to it.
		/// </summary>
		private string m_sAppFolder;

		//图层
		private string m_sGridLineLayerName;
		private string m_sPointGrdLayerName;
		private string m_sPointDgnLayerName;
		private string m_sPointNetLayerName;
		/// <summary>
		/// Not in LayerType; InitLayer puts it in the extra slot after TABLE_LAYER. SetDefault and
		/// Class_Initialize read this name from two different resource entries, so its value
		/// depends on which of them ran last.
		/// </summary>
		private string m_sPtSymbolLayerName;			//设计成果
		private string m_sVolumeFillLayerName;
		private string m_sVolumeCutLayerName;
		private string m_sStatAxisLayerName;
		private string m_sStatTableLayerName;

		//表格样式
		private string m_sStatTableStyleName;
		/// <summary>
		/// Has only a getter, so outside code cannot change it; InitTableStyle finds or creates a
		/// table style with this name.
		/// </summary>
		private string m_sSymbolTableStyleName;

		//文字高度
		private double m_nPointGrdTxtHeight;
		private double m_nPointDgnTxtHeight;
		private double m_nPointNetTxtHeight;
		private double m_nPtSymbolTxtHeight;
		private double m_nVolumeFillTxtHeight;
		private double m_nVolumeCutTxtHeight;
		private double m_nStatAxisTxtHeight;
		private double m_nStatTableTxtHeight;
		private double m_nSymbolTableTxtHeight;

		//文字颜色
		private long m_nPointGrdTxtColor;
		private long m_nPointDgnTxtColor;
		private long m_nPointNetTxtColor;
		private long m_nPtSymbolTxtColor;
		private long m_nVolumeFillTxtColor;
		private long m_nVolumeCutTxtColor;
		private long m_nStatAxisTxtColor;
		private long m_nStatTableTxtColor;
		private long m_nStatTableLnColor;
		private long m_nSymbolTableTxtColor;

		//线颜色
		private long m_nGridLineColor;

		//线型
		private string m_sGridLineTypeName;

		//高程及工程量标注位置(-1表示坐中 1表示顶端 2表示底端 3表示左侧 4表示右侧)
		private int m_nPointGrdLocIndex;
		private int m_nPointDgnLocIndex;
		private int m_nPointNetLocIndex;

		//高程及工程量保留的小数位数
		private int m_nPointFormatNumber;
		private int m_nVolumeFormatNumber;

		//坐标标注相关
		private double m_nStatAxisLength;
		private double m_nStatAxisSpace;

		//统计表格相关
		private double m_nStatTableSpace;

		//是否对消灰
		private int m_nNearArithmeticFlag;

		//是否画水平方向和垂直方向的统计表格
		private bool m_bDrawHorVerStatTable;

		//是否画统计栅格
		private bool m_bDrawStatGridSpace;

		//是否给工程量文字加上框线
		private bool m_bDrawVolumeTxtFrame;

		//是否精确计算
		private bool m_bAccurateCalculate;

		//文字及字型
		private string m_sTextStyleName;
		private string m_sEGElevationTextStyleName;
		private string m_sFGElevationTextStyleName;
		private string m_sCutFillElevationTextStyleName;
		private string m_sFillVolumeTextStyleName;
		private string m_sCutVolumeTextStyleName;

		//XData名称
		private string m_sXDataOutName0;
		/// <summary>
		/// Fixed strings with getters only; they are neither read from nor written to the config
		/// file.
		/// </summary>
		private string m_sXDataOutName1;

		//设计高程、原地面高程及工程量标注标识（0不标注，1标注，缺省。2工程量为0不标注）
		private int m_nLabelPointFlag;
		/// <summary>
		/// Flags use 0 for no label, 1 for label, and 2 for no label when the value is zero. Only
		/// the point and volume flags are saved to the file.
		/// </summary>
		private int m_nLabelVolumeFlag;
		private int m_nLabelSymbolFlag;

		private double rotation_angle;//rotation angle of design grid lines. (from coordinante system, deps on east-west).
		/// <summary>
		/// Kept in radians: the default 90 * PI / 180 is about 1.5708, which gives perpendicular
		/// grid lines.
		/// </summary>
		private double angle_between_grid_lines;//angle between grid lines.
		private bool grid_line;//whether drawing grid lines (deps on whether rotation happened or not).
		#endregion

		//设置默认值
		public void SetDefault()
		{
			// Sets everything the constructor and Initialize set, in one call. The point symbol
			// layer name is the one value taken from a different resource here.
			m_sGridLineLayerName = Properties.Resources.NameEWGRIDLINELayer;	//线路图层采用设计施工总平面图中的"EW-GRIDLINE"层
			m_sPointGrdLayerName = Properties.Resources.NameEWEGELEVATIONLayer;	//设计高程文字层
			m_sPointDgnLayerName = Properties.Resources.NameEWFGELEVATIONLayer;	//原地面高程文字层
			m_sPointNetLayerName = Properties.Resources.NameEWCFELEVATIONLayer;	//填挖高程文字层
			m_sPtSymbolLayerName = Properties.Resources.str_EarthWorkSettings_PointSymbol;
			m_sVolumeFillLayerName = Properties.Resources.NameEWFILLVOLUMELayer;	//填方量图层
			m_sVolumeCutLayerName = Properties.Resources.NameEWCUTVOLUMELayer;		//挖方量图层
			m_sStatAxisLayerName = Properties.Resources.NameEWDIMENSIONLayer;		//网格坐标标注图层
			m_sStatTableLayerName = Properties.Resources.NameEWTABLELayer;			//土方统计表标注图层
			
			m_sStatTableStyleName = "Standard";							//统计表格表格样式
			m_sSymbolTableStyleName = "Standard";						//土方量符号表格样式

			m_sTextStyleName = "Standard";								//文字样式
			m_sEGElevationTextStyleName = "Standard";					//设计高程文字样式
			m_sFGElevationTextStyleName = "Standard";					//原地面高程文字样式
			m_sCutFillElevationTextStyleName = "Standard";				//填挖值文字样式
			m_sFillVolumeTextStyleName = "Standard";					//填方量文字样式
			m_sCutVolumeTextStyleName = "Standard";						//挖方量文字样式

			m_sXDataOutName0 = "EarthWorkConstDraw";					//表明常规土方工具绘制
			m_sXDataOutName1 = "DrawEarthwork/";           //表明常规土方工具绘制

			m_nPointFormatNumber = 2;									//高程文字默认保留2位小数
			m_nVolumeFormatNumber = 2;									//工程量默认保留两位小数 
			m_nLabelSymbolFlag = 1;

			// The same temp folder is used on every call, so all instances for one user share one
			// config file.
			m_sAppFolder = Path.GetTempPath(); 
			m_sFileName = m_sAppFolder + @"\EarthworkConfig.dat";		//配置文件名称

			m_nXSpace = 20.0;
			m_nYSpace = 20.0;

			m_nPointGrdTxtHeight = 2.0;
			m_nPointDgnTxtHeight = 2.0;
			m_nPointNetTxtHeight = 2.0;
			m_nPtSymbolTxtHeight = 2.0;
			m_nVolumeFillTxtHeight = 3.0;
			m_nVolumeCutTxtHeight = 3.0;
			m_nStatAxisTxtHeight = 2.0;
			m_nStatTableTxtHeight = 2.0;
			m_nSymbolTableTxtHeight = 2.0;

			m_nPointGrdTxtColor = -1;	/*-1 为 ByLayer */
			m_nPointDgnTxtColor = -1;
			m_nPointNetTxtColor = -1;
			// GetRGBValue turns 16777215 into "FFFFFF", giving 255, 255, 255.
			m_nPtSymbolTxtColor = 16777215;	//16777215 为白色
			m_nVolumeFillTxtColor = -1;
			m_nVolumeCutTxtColor = -1;
			m_nStatAxisTxtColor = -1;
			m_nStatTableTxtColor = -1;
			// 255 becomes "0000FF" after padding, and GetRGBValue reads it as R=255, G=0, B=0.
			m_nStatTableLnColor = 255;	//255 为红色
			m_nSymbolTableTxtColor = 16777088;

			m_nGridLineColor = -1;

			m_sGridLineTypeName = "ByLayer";

			m_nPointGrdLocIndex = 2;
			m_nPointDgnLocIndex = 3;
			m_nPointNetLocIndex = 1;

			m_nStatAxisLength = 20;
			m_nStatAxisSpace = 20;

			m_nStatTableSpace = 20;

			m_nNearArithmeticFlag = 3;

			m_nLabelPointFlag = 2;
			m_nLabelVolumeFlag = 1;

			m_bDrawHorVerStatTable = true;

			m_bDrawStatGridSpace = true;

			m_bDrawVolumeTxtFrame = true;

			m_bAccurateCalculate = true;

			rotation_angle = 0;
			// 90 degrees converted to radians, about 1.5708.
			angle_between_grid_lines = 90 * Math.PI / 180d;
			grid_line = true;
		}

		//复制内容到新变量
		public void Copy(ref EO_Setting setting)
		{
			// Copies each listed field into the target one by one. The application and document
			// fields are not copied, so the target keeps the document it was built with. A new
			// setting field must be added here, or copies will keep the target's old value for it.
			setting.m_nXSpace = this.m_nXSpace;
			setting.m_nYSpace = this.m_nYSpace;
			setting.m_sFileName = this.m_sFileName;
			setting.m_sAppFolder = this.m_sAppFolder;

			setting.m_sGridLineLayerName = this.m_sGridLineLayerName;
			setting.m_sPointGrdLayerName = this.m_sPointGrdLayerName;
			setting.m_sPointDgnLayerName = this.m_sPointDgnLayerName;
			setting.m_sPointNetLayerName = this.m_sPointNetLayerName;
			setting.m_sPtSymbolLayerName = this.m_sPtSymbolLayerName;
			setting.m_sVolumeFillLayerName = this.m_sVolumeFillLayerName;
			setting.m_sVolumeCutLayerName = this.m_sVolumeCutLayerName;
			setting.m_sStatAxisLayerName = this.m_sStatAxisLayerName;
			setting.m_sStatTableLayerName = this.m_sStatTableLayerName;

			setting.m_sStatTableStyleName = this.m_sStatTableStyleName;
			setting.m_sSymbolTableStyleName = this.m_sSymbolTableStyleName;

			setting.m_nPointGrdTxtHeight = this.m_nPointGrdTxtHeight;
			setting.m_nPointDgnTxtHeight = this.m_nPointDgnTxtHeight;
			setting.m_nPointNetTxtHeight = this.m_nPointNetTxtHeight;
			setting.m_nPtSymbolTxtHeight = this.m_nPtSymbolTxtHeight;
			setting.m_nVolumeFillTxtHeight = this.m_nVolumeFillTxtHeight;
			setting.m_nVolumeCutTxtHeight = this.m_nVolumeCutTxtHeight;
			setting.m_nStatAxisTxtHeight = this.m_nStatAxisTxtHeight;
			setting.m_nStatTableTxtHeight = this.m_nStatTableTxtHeight;
			setting.m_nSymbolTableTxtHeight = this.m_nSymbolTableTxtHeight;

			setting.m_nPointGrdTxtColor = this.m_nPointGrdTxtColor;
			setting.m_nPointDgnTxtColor = this.m_nPointDgnTxtColor;
			setting.m_nPointNetTxtColor = this.m_nPointNetTxtColor;
			setting.m_nPtSymbolTxtColor = this.m_nPtSymbolTxtColor;
			setting.m_nVolumeFillTxtColor = this.m_nVolumeFillTxtColor;
			setting.m_nVolumeCutTxtColor = this.m_nVolumeCutTxtColor;
			setting.m_nStatAxisTxtColor = this.m_nStatAxisTxtColor;
			setting.m_nStatTableTxtColor = this.m_nStatTableTxtColor;
			setting.m_nStatTableLnColor = this.m_nStatTableLnColor;
			setting.m_nSymbolTableTxtColor = this.m_nSymbolTableTxtColor;

			setting.m_nGridLineColor = this.m_nGridLineColor;

			setting.m_sGridLineTypeName = this.m_sGridLineTypeName;

			setting.m_nPointGrdLocIndex = this.m_nPointGrdLocIndex;
			setting.m_nPointDgnLocIndex = this.m_nPointDgnLocIndex;
			setting.m_nPointNetLocIndex = this.m_nPointNetLocIndex;

			setting.m_nPointFormatNumber = this.m_nPointFormatNumber;
			setting.m_nVolumeFormatNumber = this.m_nVolumeFormatNumber;

			setting.m_nStatAxisLength = this.m_nStatAxisLength;
			setting.m_nStatAxisSpace = this.m_nStatAxisSpace;

			setting.m_nStatTableSpace = this.m_nStatTableSpace;

			setting.m_nNearArithmeticFlag = this.m_nNearArithmeticFlag;

			setting.m_bDrawHorVerStatTable = this.m_bDrawHorVerStatTable;

			setting.m_bDrawStatGridSpace = this.m_bDrawStatGridSpace;

			setting.m_bDrawVolumeTxtFrame = this.m_bDrawVolumeTxtFrame;

			setting.m_bAccurateCalculate = this.m_bAccurateCalculate;

			setting.m_sTextStyleName = this.m_sTextStyleName;
			setting.m_sEGElevationTextStyleName = this.m_sEGElevationTextStyleName;
			setting.m_sFGElevationTextStyleName = this.m_sFGElevationTextStyleName;
			setting.m_sCutFillElevationTextStyleName = this.m_sCutFillElevationTextStyleName;
			setting.m_sFillVolumeTextStyleName = this.m_sFillVolumeTextStyleName;
			setting.m_sCutVolumeTextStyleName = this.m_sCutVolumeTextStyleName;

			setting.m_sXDataOutName0 = this.m_sXDataOutName0;
			setting.m_sXDataOutName1 = this.m_sXDataOutName1;

			setting.m_nLabelPointFlag = this.m_nLabelPointFlag;
			setting.m_nLabelVolumeFlag = this.m_nLabelVolumeFlag;
			setting.m_nLabelSymbolFlag = this.m_nLabelSymbolFlag;

			setting.rotation_angle = this.rotation_angle;
			setting.angle_between_grid_lines = this.angle_between_grid_lines;
			setting.grid_line = this.grid_line;
		}

		//类的构造函数
		public EO_Setting()
		{
			//构造函数
			Class_Initialize();
		}
		/// <summary>
		/// Sets only names, style names, XData names, format digits and the file path. Heights,
		/// colours, spacings and flags stay at 0 or false until Initialize, SetDefault or
		/// ReadFromFile runs. ReadFromFile covers only part of them, so values such as
		/// PtSymbolTxtHeight stay 0 unless Initialize or SetDefault also runs.
		/// </summary>
		private void Class_Initialize()
		{
			//构造函数
			m_sGridLineLayerName = Properties.Resources.NameEWGRIDLINELayer;	//线路图层采用设计施工总平面图中的"EW-GRIDLINE"层
			m_sPointGrdLayerName = Properties.Resources.NameEWEGELEVATIONLayer;	//设计高程文字层
			m_sPointDgnLayerName = Properties.Resources.NameEWFGELEVATIONLayer;	//原地面高程文字层
			m_sPointNetLayerName = Properties.Resources.NameEWCFELEVATIONLayer;	//填挖高程文字层
			// This resource entry differs from the one SetDefault uses for the same field.
			m_sPtSymbolLayerName = Properties.Resources.str_EarthWork_EarthWorkPointSymbol;
			m_sVolumeFillLayerName = Properties.Resources.NameEWFILLVOLUMELayer;
			m_sVolumeCutLayerName = Properties.Resources.NameEWCUTVOLUMELayer;
			m_sStatAxisLayerName = Properties.Resources.NameEWDIMENSIONLayer;
			m_sStatTableLayerName = Properties.Resources.NameEWTABLELayer;

			m_sStatTableStyleName = "Standard";
			m_sSymbolTableStyleName = "Standard";

			m_sGridLineTypeName = "ByLayer";

			m_sTextStyleName = "Standard";
			m_sEGElevationTextStyleName = "Standard";
			m_sFGElevationTextStyleName = "Standard";
			m_sCutFillElevationTextStyleName = "Standard";
			m_sFillVolumeTextStyleName = "Standard";
			m_sCutVolumeTextStyleName = "Standard";

			m_sXDataOutName0 = "EarthWorkConstDraw";	//表明常规土方工具绘制
			m_sXDataOutName1 = "DrawEarthwork/";           //表明常规土方工具绘制

			m_nPointFormatNumber = 2;
			m_nVolumeFormatNumber = 2;
			m_nLabelSymbolFlag = 1;

			m_sAppFolder = Path.GetTempPath(); 
			// Forms the config path that ReadFromFile and WriteToFile both use.
			m_sFileName = m_sAppFolder + @"\EarthworkConfig.dat";		//配置文件名称
		}

		//初始化
		public void Initialize()
		{
			// Resets only numeric, colour and flag values, so any layer or style names set earlier
			// are kept.
			m_nXSpace = 20.0;
			m_nYSpace = 20.0;

			m_nPointGrdTxtHeight = 2.0;
			m_nPointDgnTxtHeight = 2.0;
			m_nPointNetTxtHeight = 2.0;
			m_nPtSymbolTxtHeight = 2.0;
			m_nVolumeFillTxtHeight = 3.0;
			m_nVolumeCutTxtHeight = 3.0;
			m_nStatAxisTxtHeight = 2.0;
			m_nStatTableTxtHeight = 2.0;
			m_nSymbolTableTxtHeight = 2.0;

			m_nPointGrdTxtColor = -1;	/*-1 为 ByLayer */
			m_nPointDgnTxtColor = -1;
			m_nPointNetTxtColor = -1;
			m_nPtSymbolTxtColor = 16777215;	//16777215 为白色
			m_nVolumeFillTxtColor = -1;
			m_nVolumeCutTxtColor = -1;
			m_nStatAxisTxtColor = -1;
			m_nStatTableTxtColor = -1;
			m_nStatTableLnColor = 255;	//255 为红色
			m_nSymbolTableTxtColor = 16777088;

			m_nGridLineColor = -1;

			// Each label element has its own position: 2 puts grid elevation text below, 3 puts
			// design elevation text on the left, and 1 puts net cut or fill text above.
			m_nPointGrdLocIndex = 2;	//-1 为中部，1 为上方，2为下方，3为左侧，4为右侧
			m_nPointDgnLocIndex = 3;
			m_nPointNetLocIndex = 1;

			m_nStatAxisLength = 20;
			m_nStatAxisSpace = 20;

			m_nStatTableSpace = 20;

			m_nNearArithmeticFlag = 3; //两点算术近似平均即点点相近时，可以采用算术平均方式计算工程量 缺省情况下打开

			m_bDrawHorVerStatTable = true;

			m_bDrawStatGridSpace = true;

			m_nLabelPointFlag = 2;	/* 0不标注，1标注，缺省。2设计高程、原地面高程都为0不标注 */
			m_nLabelVolumeFlag = 1;	/* 0不标注，1标注，缺省。2工程量为0不标注 */

			m_bDrawVolumeTxtFrame = true;

			m_bAccurateCalculate = true;

			rotation_angle = 0;
			angle_between_grid_lines = 90 * Math.PI / 180d;
			grid_line = true;
		}

		//初始化图层
		public void InitLayer()
		{
			int i;
			string[] strLayerName;
			long[] nColor;

			// TABLE_LAYER is 7, so the count is 8. Each array gets 9 slots, and the extra slot at
			// index 8 holds the point symbol layer.
			int nLayerTypeCount = (int)LayerType.TABLE_LAYER + 1;//图层样式个数
			strLayerName = new string[nLayerTypeCount + 1];
			nColor = new long[nLayerTypeCount + 1];

			strLayerName[(int)LayerType.GRID_LINE_LAYER] = m_sGridLineLayerName;
			strLayerName[(int)LayerType.EG_ELEVATION_LAYER] = m_sPointGrdLayerName;
			strLayerName[(int)LayerType.FG_ELEVATION_LAYER] = m_sPointDgnLayerName;
			strLayerName[(int)LayerType.CUT_FILL_ELEVATION_LAYER] = m_sPointNetLayerName;
			strLayerName[(int)LayerType.FILL_VOLUME_LAYER] = m_sVolumeFillLayerName;
			strLayerName[(int)LayerType.CUT_VOLUME_LAYER] = m_sVolumeCutLayerName;
			strLayerName[(int)LayerType.DIMENTSION_LAYER] = m_sStatAxisLayerName;
			strLayerName[(int)LayerType.TABLE_LAYER] = m_sStatTableLayerName;
			// The symbol layer and its colour go in the slot just past the enum range, so the loop
			// below must run to nLayerTypeCount inclusive.
			strLayerName[nLayerTypeCount] = m_sPtSymbolLayerName;

			nColor[(int)LayerType.GRID_LINE_LAYER] = m_nGridLineColor;
			nColor[(int)LayerType.EG_ELEVATION_LAYER] = m_nPointGrdTxtColor;
			nColor[(int)LayerType.FG_ELEVATION_LAYER] = m_nPointDgnTxtColor;
			nColor[(int)LayerType.CUT_FILL_ELEVATION_LAYER] = m_nPointNetTxtColor;
			nColor[(int)LayerType.FILL_VOLUME_LAYER] = m_nVolumeFillTxtColor;
			nColor[(int)LayerType.CUT_VOLUME_LAYER] = m_nVolumeCutTxtColor;
			nColor[(int)LayerType.DIMENTSION_LAYER] = m_nStatAxisTxtColor;
			nColor[(int)LayerType.TABLE_LAYER] = m_nStatTableTxtColor;
			nColor[nLayerTypeCount] = m_nPtSymbolTxtColor;

			//创建图层
			for (i = 0; i <= nLayerTypeCount; i++)
			{
				CAD2010Common.AcadLayer oAcadLayer = null;
				bool bFound = false;

				// A linear scan by exact name using ordinal, case-sensitive string equality. A
				// layer whose name differs only in case is not matched here.
				foreach (CAD2010Common.AcadLayer oCheckLayer in ThisDrawing.Layers)
				{
					oAcadLayer = oCheckLayer;
					if (oAcadLayer.Name == strLayerName[i])
					{
						bFound = true;
						break;
					}
				}
				if (!bFound)
				{
					// A fixed colour is given only to a layer created here, and the switch has no
					// case for the symbol layer at index 8. The colour block below overwrites
					// this colour when a configured colour other than -1 is set.
					oAcadLayer = ThisDrawing.Layers.Add(strLayerName[i]);

					CAD2010Common.AcadAcCmColor Color = new CAD2010Common.AcadAcCmColorClass();
					switch (i)
					{
						case (int)LayerType.GRID_LINE_LAYER:
							Color.SetRGB(255, 0, 0);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.EG_ELEVATION_LAYER:
							Color.SetRGB(0, 255, 0);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.FG_ELEVATION_LAYER:
							Color.SetRGB(255, 255, 0);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.CUT_FILL_ELEVATION_LAYER:
							Color.SetRGB(255, 0, 0);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.FILL_VOLUME_LAYER:
							Color.SetRGB(166, 202, 240);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.CUT_VOLUME_LAYER:
							Color.SetRGB(128, 0, 128);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.DIMENTSION_LAYER:
							Color.SetRGB(166, 202, 240);
							oAcadLayer.TrueColor = Color;
							break;
						case (int)LayerType.TABLE_LAYER:
							Color.SetRGB(255, 0, 0);
							oAcadLayer.TrueColor = Color;
							break;
					}
				}

				//设定图层颜色
				if (oAcadLayer != null && nColor[i] != -1)
				{
					int nR = 0, nG = 0, nB = 0;
					CAD2010Common.AcadAcCmColor Color = new CAD2010Common.AcadAcCmColorClass();
                    // A value of -1 means ByLayer and leaves the layer colour as it is. Any other
                    // value is split with GetRGBValue and set as the layer colour.
                    GetRGBValue(nColor[i], ref nR, ref nG, ref nB);
                    Color.SetRGB(nR, nG, nB);
					oAcadLayer.TrueColor = Color;
					Color = null;
				}
			}
		}

		//初始化文字样式
		public void InitTextStyle()
		{
			// Only m_sTextStyleName is checked and created. The per-element text style names are
			// not created here.
			bool bFound = false;
			CAD2010Common.AcadTextStyle oAcadTextStyle;

            foreach (CAD2010Common.AcadTextStyle oCheckTextStyle in ThisDrawing.Database.TextStyles)
			{
				oAcadTextStyle = oCheckTextStyle;
				if (oAcadTextStyle.Name == m_sTextStyleName)
				{
					bFound = true;
					break;
				}
			}
			if (!bFound)
			{
                // Reached only when no style with the name exists. A failed creation or a failed
                // property setup below falls back to "Standard", so later table styles always get
                // a style name.
                oAcadTextStyle = ThisDrawing.Database.TextStyles.Add(m_sTextStyleName);
                if (oAcadTextStyle != null)	//新建成功时
				{
					try
					{
                        // The font file path is built from the Windows folder from
                        // Utilities.WindowsPath plus Fonts. An exception from setting any of these
                        // properties is caught below.
                        oAcadTextStyle.fontFile = Utilities.WindowsPath() + @"\Fonts\SIMFANG.TTF";	//文本样式默认新建
                        // A zero style height leaves the height to each text object. Width 0.7
                        // narrows the characters to 70 percent.
                        oAcadTextStyle.Height = 0.0;
                        oAcadTextStyle.ObliqueAngle = 0.0;
						oAcadTextStyle.TextGenerationFlag = 0;
                        oAcadTextStyle.Width = 0.7;
					}
					catch
					{
						m_sTextStyleName = "Standard";	//默认情况
					}
				}
				else
				{
					m_sTextStyleName = "Standard";	//默认情况
				}
			}
		}

		//初始化表格样式
		public void InitTableStyle()
		{
			int i, j, n;
			string TableName;

			// Table styles are kept in the drawing's "acad_tablestyle" named dictionary; new
			// styles are added to the same dictionary.
			CAD2010Common.AcadDictionary oDic = ThisDrawing.Database.Dictionaries.Item("acad_tablestyle") as CAD2010Common.AcadDictionary;
			// Pass 1 sets up the statistics table style and pass 2 the symbol table style, each
			// with its own name, text colour and text height.
			for (i = 1; i <= 2; i++)
			{
				CAD2010Common.AcadTableStyle oStat = null;
				n = oDic.Count;
				long nValue;
				double nHeight;

				if (i == 1)
				{
					TableName = m_sStatTableStyleName;
					nValue = m_nStatTableTxtColor;
					nHeight = m_nStatTableTxtHeight;
				}
				else
				{
					TableName = m_sSymbolTableStyleName;
					nValue = m_nSymbolTableTxtColor;
					nHeight = m_nSymbolTableTxtHeight;
				}
				// If the loop ends without a match, j equals n. With an empty dictionary n is 0,
				// so the style is added right away.
				for (j = 0; j <= n - 1; j++)
				{
					oStat = oDic.Item(j) as CAD2010Common.AcadTableStyle;
					if (oStat.Name == TableName)
						break;
				}
				if (j == n)
				{
					// AddObject creates the style entry under the given name; the settings below
					// apply to a new style and to an existing one alike.
					oStat = oDic.AddObject(TableName, "AcDbTableStyle") as CAD2010Common.AcadTableStyle;
				}
				if (oStat != null)	//新建成功时
				{
					int nR = 0, nG = 0, nB = 0;
					CAD2010Common.AcadAcCmColor txtColor = new CAD2010Common.AcadAcCmColorClass();
					// A text colour of -1 is set as ByLayer. Any other value is split with
					// GetRGBValue.
					if (nValue != -1)
					{
						GetRGBValue(nValue, ref nR, ref nG, ref nB);
						txtColor.SetRGB(nR, nG, nB);
					}
					else
					{
						txtColor.ColorIndex = CAD2010Common.AcColor.acByLayer;
					}

					oStat.Description = (i == 1 ? Properties.Resources.str_EarthWorkSettings_StatisticsTableStyle : Properties.Resources.str_EarthWorkSettings_BorderTableStyle);
					// Title and header rows are suppressed only in the statistics style; the
					// symbol style keeps both.
					oStat.TitleSuppressed = (i == 1 ? true : false);
					oStat.HeaderSuppressed = (i == 1 ? true : false);

					// This row-type value is passed to each setter below, so height, colour,
					// centre alignment and text style apply to the rows it selects: 3 for the
					// statistics style, 7 for the symbol style.
					int nRow = 7;
					if (i == 1)
					{
						nRow = 3;
					}

					oStat.SetTextHeight(nRow, nHeight);
					oStat.SetColor(nRow, txtColor);
					oStat.SetAlignment(nRow, CAD2010Common.AcCellAlignment.acMiddleCenter);
					// Uses the name as InitTextStyle may have reset it, so InitTextStyle should
					// run first.
					oStat.SetTextStyle(nRow, m_sTextStyleName);
				}
			}
		}

		#region 属性
		//网格边长
		public double XSpace
		{
			get
			{
				return this.m_nXSpace;
			}
			set
			{
				this.m_nXSpace = value;
			}
		}
		public double YSpace
		{
			get
			{
				return this.m_nYSpace;
			}
			set
			{
				this.m_nYSpace = value;
			}
		}

		//线型
		public string GridLineTypeName
		{
			get
			{
				return this.m_sGridLineTypeName;
			}
			set
			{
				this.m_sGridLineTypeName = value;
			}
		}

		//图层
		public string GridLineLayerName
		{
			get
			{
				return this.m_sGridLineLayerName;
			}
			set
			{
				this.m_sGridLineLayerName = value;
			}
		}
		public string PointGrdLayerName
		{
			get
			{
				return this.m_sPointGrdLayerName;
			}
			set
			{
				this.m_sPointGrdLayerName = value;
			}
		}
		public string PointDgnLayerName
		{
			get
			{
				return this.m_sPointDgnLayerName;
			}
			set
			{
				this.m_sPointDgnLayerName = value;
			}
		}
		public string PointNetLayerName
		{
			get
			{
				return this.m_sPointNetLayerName;
			}
			set
			{
				this.m_sPointNetLayerName = value;
			}
		}
		public string PtSymbolLayerName
		{
			get
			{
				return this.m_sPtSymbolLayerName;
			}
			set
			{
				this.m_sPtSymbolLayerName = value;
			}
		}
		public string VolumeFillLayerName
		{
			get
			{
				return this.m_sVolumeFillLayerName;
			}
			set
			{
				this.m_sVolumeFillLayerName = value;
			}
		}
		public string VolumeCutLayerName
		{
			get
			{
				return this.m_sVolumeCutLayerName;
			}
			set
			{
				this.m_sVolumeCutLayerName = value;
			}
		}
		public string StatAxisLayerName
		{
			get
			{
				return this.m_sStatAxisLayerName;
			}
			set
			{
				this.m_sStatAxisLayerName = value;
			}
		}
		public string StatTableLayerName
		{
			get
			{
				return this.m_sStatTableLayerName;
			}
			set
			{
				this.m_sStatTableLayerName = value;
			}
		}

		//表格样式
		public string StatTableStyleName
		{
			get
			{
				return this.m_sStatTableStyleName;
			}
            // Only the name is stored; the drawing is not touched until InitTableStyle runs.
            set
            {
                this.m_sStatTableStyleName = value;
            }
		}
		public string SymbolTableStyleName
		{
			// Get-only; the value comes from SetDefault or the constructor.
			get
			{
				return this.m_sSymbolTableStyleName;
			}
		}

		//XData名称
		public string XDataOutName0
		{
			// Get-only XData names set by SetDefault and the constructor.
			get
			{
				return this.m_sXDataOutName0;
			}
		}
		public string XDataOutName1
		{
			get
			{
				return this.m_sXDataOutName1;
			}
		}

		//文字高度
		public double PointGrdTxtHeight
		{
			get
			{
				return this.m_nPointGrdTxtHeight;
			}
			set
			{
				this.m_nPointGrdTxtHeight = value;
			}
		}
		public double PointDgnTxtHeight
		{
			get
			{
				return this.m_nPointDgnTxtHeight;
			}
			set
			{
				this.m_nPointDgnTxtHeight = value;
			}
		}
		public double PointNetTxtHeight
		{
			get
			{
				return this.m_nPointNetTxtHeight;
			}
			set
			{
				this.m_nPointNetTxtHeight = value;
			}
		}
		public double PtSymbolTxtHeight
		{
			get
			{
				return this.m_nPtSymbolTxtHeight;
			}
			set
			{
				this.m_nPtSymbolTxtHeight = value;
			}
		}
		public double VolumeFillTxtHeight
		{
			get
			{
				return this.m_nVolumeFillTxtHeight;
			}
			set
			{
				this.m_nVolumeFillTxtHeight = value;
			}
		}
		public double VolumeCutTxtHeight
		{
			get
			{
				return this.m_nVolumeCutTxtHeight;
			}
			set
			{
				this.m_nVolumeCutTxtHeight = value;
			}
		}
		public double StatAxisTxtHeight
		{
			get
			{
				return this.m_nStatAxisTxtHeight;
			}
			set
			{
				this.m_nStatAxisTxtHeight = value;
			}
		}
		public double StatTableTxtHeight
		{
			get
			{
				return this.m_nStatTableTxtHeight;
			}
			set
			{
				this.m_nStatTableTxtHeight = value;
			}
		}
		public double SymbolTableTxtHeight
		{
			get
			{
				// Get-only; InitTableStyle uses it as the text height for the symbol table style.
				return this.m_nSymbolTableTxtHeight;
			}
		}

		//文字颜色
		public long PointGrdTxtColor
		{
			get
			{
				return this.m_nPointGrdTxtColor;
			}
			set
			{
				this.m_nPointGrdTxtColor = value;
			}
		}
		public long PointDgnTxtColor
		{
			get
			{
				return this.m_nPointDgnTxtColor;
			}
			set
			{
				this.m_nPointDgnTxtColor = value;
			}
		}
		public long PointNetTxtColor
		{
			get
			{
				return this.m_nPointNetTxtColor;
			}
			set
			{
				this.m_nPointNetTxtColor = value;
			}
		}
		public long PtSymbolTxtColor
		{
			get
			{
				return this.m_nPtSymbolTxtColor;
			}
			set
			{
				this.m_nPtSymbolTxtColor = value;
			}
		}
		public long VolumeFillTxtColor
		{
			get
			{
				return this.m_nVolumeFillTxtColor;
			}
			set
			{
				this.m_nVolumeFillTxtColor = value;
			}
		}
		public long VolumeCutTxtColor
		{
			get
			{
				return this.m_nVolumeCutTxtColor;
			}
			set
			{
				this.m_nVolumeCutTxtColor = value;
			}
		}
		public long StatAxisTxtColor
		{
			get
			{
				return this.m_nStatAxisTxtColor;
			}
			set
			{
				this.m_nStatAxisTxtColor = value;
			}
		}
		public long StatTableTxtColor
		{
			get
			{
				return this.m_nStatTableTxtColor;
			}
			set
			{
				this.m_nStatTableTxtColor = value;
			}
		}
		public long StatTableLnColor
		{
			get
			{
				return this.m_nStatTableLnColor;
			}
			set
			{
				this.m_nStatTableLnColor = value;
			}
		}

		//网格线条颜色
		public long GridLineColor
		{
			get
			{
				return this.m_nGridLineColor;
			}
			set
			{
				this.m_nGridLineColor = value;
			}
		}

		//高程及工程量标注位置(-1表示坐中 1表示顶端 2表示底端 3表示左侧 4表示右侧)
		public int PointGrdLocIndex
		{
			// The location index values follow the field comment, where -1 is the centre; nothing
			// here checks the range.
			get
			{
				return this.m_nPointGrdLocIndex;
			}
			set
			{
				this.m_nPointGrdLocIndex = value;
			}
		}
		public int PointDgnLocIndex
		{
			get
			{
				return this.m_nPointDgnLocIndex;
			}
			set
			{
				this.m_nPointDgnLocIndex = value;
			}
		}
		public int PointNetLocIndex
		{
			get
			{
				return this.m_nPointNetLocIndex;
			}
			set
			{
				this.m_nPointNetLocIndex = value;
			}
		}

		//高程及工程量保留的小数位数
		public int PointFormatNumber
		{
			get
			{
				return this.m_nPointFormatNumber;
			}
			set
			{
				this.m_nPointFormatNumber = value;
			}
		}
		public int VolumeFormatNumber
		{
			get
			{
				return this.m_nVolumeFormatNumber;
			}
			set
			{
				this.m_nVolumeFormatNumber = value;
			}
		}

		//坐标标注相关
		public double StatAxisLength
		{
			get
			{
				return this.m_nStatAxisLength;
			}
			set
			{
				this.m_nStatAxisLength = value;
			}
		}
		public double StatAxisSpace
		{
			get
			{
				return this.m_nStatAxisSpace;
			}
			set
			{
				this.m_nStatAxisSpace = value;
			}
		}

		//统计表格相关
		public double StatTableSpace
		{
			get
			{
				return this.m_nStatTableSpace;
			}
			set
			{
				this.m_nStatTableSpace = value;
			}
		}

		//设计高程、原地面高程及工程量标注标识
		public int LabelPointFlag
		{
			get
			{
				// 2 skips the label when both elevations are 0; see Initialize.
				return this.m_nLabelPointFlag;
			}
			set
			{
				this.m_nLabelPointFlag = value;
			}
		}
		public int LabelVolumeFlag
		{
			get
			{
				return this.m_nLabelVolumeFlag;
			}
			set
			{
				this.m_nLabelVolumeFlag = value;
			}
		}
		public int LabelSymbolFlag
		{
			get
			{
				return this.m_nLabelSymbolFlag;
			}
			set
			{
				this.m_nLabelSymbolFlag = value;
			}
		}

		//是否对消灰
		public int NearArithmeticFlag
		{
			get
			{
				// An int, not a bool; the default is 3, and it is saved and read as a whole
				// number.
				return this.m_nNearArithmeticFlag;
			}
			set
			{
				this.m_nNearArithmeticFlag = value;
			}
		}

		//是否画水平方向和垂直方向的统计表格
		public bool DrawHorVerStatTable
		{
			get
			{
				return this.m_bDrawHorVerStatTable;
			}
			set
			{
				this.m_bDrawHorVerStatTable = value;
			}
		}

		//是否画统计栅格
		public bool DrawStatGridSpace
		{
			get
			{
				return this.m_bDrawStatGridSpace;
			}
			set
			{
				this.m_bDrawStatGridSpace = value;
			}
		}

		//是否给工程量文字加上框线
		public bool DrawVolumeTxtFrame
		{
			get
			{
				return this.m_bDrawVolumeTxtFrame;
			}
			set
			{
				this.m_bDrawVolumeTxtFrame = value;
			}
		}

		//是否精确计算
		public bool AccurateCalculate
		{
			get
			{
				return this.m_bAccurateCalculate;
			}
			set
			{
				this.m_bAccurateCalculate = value;
			}
		}

		//文字及字型
		public string TextStyleName
		{
			// Get-only. InitTextStyle may change the value to "Standard" when it cannot create the
			// configured style.
			get
			{
				return this.m_sTextStyleName;
			}
		}
		public string EGElevationTextStyleName
		{
			get
			{
				// Neither created in the drawing by InitTextStyle nor saved by WriteToFile.
				return this.m_sEGElevationTextStyleName;
			}
			set
			{
				this.m_sEGElevationTextStyleName = value;
			}
		}
		public string FGElevationTextStyleName
		{
			get
			{
				return this.m_sFGElevationTextStyleName;
			}
			set
			{
				this.m_sFGElevationTextStyleName = value;
			}
		}
		public string CutFillElevationTextStyleName
		{
			get
			{
				return this.m_sCutFillElevationTextStyleName;
			}
			set
			{
				this.m_sCutFillElevationTextStyleName = value;
			}
		}
		public string FillVolumeTextStyleName
		{
			get
			{
				return this.m_sFillVolumeTextStyleName;
			}
			set
			{
				this.m_sFillVolumeTextStyleName = value;
			}
		}
		public string CutVolumeTextStyleName
		{
			get
			{
				return this.m_sCutVolumeTextStyleName;
			}
			set
			{
				this.m_sCutVolumeTextStyleName = value;
			}
		}
		#endregion

		//将配置信息从文件读入程序
		public void ReadFromFile()
		{
			// When the file does not exist, every field keeps its current value.
			if (File.Exists(this.m_sFileName))
			{
				string strRecord = "";
				// The second argument lets the reader detect the encoding from a byte order mark.
				StreamReader sr = new StreamReader(this.m_sFileName, true);

				strRecord = sr.ReadLine();
				// Each line's key is removed by length only, never compared, so the lines must be
				// in exactly the order WriteToFile writes them. For example, "XSpace:20.0" loses
				// its first 7 characters and leaves "20.0".
				this.m_nXSpace = Convert.ToDouble(strRecord.Remove(0, "XSpace:".Length));
				strRecord = sr.ReadLine();
				this.m_nYSpace = Convert.ToDouble(strRecord.Remove(0, "YSpace:".Length));

				strRecord = sr.ReadLine();
				// Only values that WriteToFile saves are read. Others, such as PtSymbolTxtHeight,
				// SymbolTableTxtHeight, the format digit counts, the draw-table flags and all
				// names, keep their current values.
				this.m_nPointGrdTxtHeight = Convert.ToDouble(strRecord.Remove(0, "PtGrdTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointDgnTxtHeight = Convert.ToDouble(strRecord.Remove(0, "PtDgnTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointNetTxtHeight = Convert.ToDouble(strRecord.Remove(0, "PtNetTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nVolumeFillTxtHeight = Convert.ToDouble(strRecord.Remove(0, "FillTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nVolumeCutTxtHeight = Convert.ToDouble(strRecord.Remove(0, "CutTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatAxisTxtHeight = Convert.ToDouble(strRecord.Remove(0, "AxisTxtHeight:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatTableTxtHeight = Convert.ToDouble(strRecord.Remove(0, "TableTxtHeight:".Length));

				strRecord = sr.ReadLine();
				this.m_nStatAxisLength = Convert.ToDouble(strRecord.Remove(0, "AxisLength:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatAxisSpace = Convert.ToDouble(strRecord.Remove(0, "AxisSpace:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatTableSpace = Convert.ToDouble(strRecord.Remove(0, "TableSpace:".Length));

				strRecord = sr.ReadLine();
				// Colours are parsed as 64-bit integers, so the ByLayer value "-1" reads back as
				// -1.
				this.m_nPointGrdTxtColor = Convert.ToInt64(strRecord.Remove(0, "PtGrdTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointDgnTxtColor = Convert.ToInt64(strRecord.Remove(0, "PtDgnTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointNetTxtColor = Convert.ToInt64(strRecord.Remove(0, "PtNetTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nVolumeFillTxtColor = Convert.ToInt64(strRecord.Remove(0, "FillTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nVolumeCutTxtColor = Convert.ToInt64(strRecord.Remove(0, "CutTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatAxisTxtColor = Convert.ToInt64(strRecord.Remove(0, "AxisTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatTableTxtColor = Convert.ToInt64(strRecord.Remove(0, "TableTxtColor:".Length));
				strRecord = sr.ReadLine();
				this.m_nStatTableLnColor = Convert.ToInt64(strRecord.Remove(0, "TableLnColor:".Length));

				strRecord = sr.ReadLine();
				this.m_nGridLineColor = Convert.ToInt64(strRecord.Remove(0, "GridLineColor:".Length));

				strRecord = sr.ReadLine();
				this.m_nPointGrdLocIndex = Convert.ToInt32(strRecord.Remove(0, "GrdLocIndex:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointDgnLocIndex = Convert.ToInt32(strRecord.Remove(0, "DgnLocIndex:".Length));
				strRecord = sr.ReadLine();
				this.m_nPointNetLocIndex = Convert.ToInt32(strRecord.Remove(0, "NetLocIndex:".Length));

				strRecord = sr.ReadLine();
				this.m_nLabelPointFlag = Convert.ToInt32(strRecord.Remove(0, "LabelPointFlag:".Length));
				strRecord = sr.ReadLine();
				this.m_nLabelVolumeFlag = Convert.ToInt32(strRecord.Remove(0, "LabelVolumeFlag:".Length));

				strRecord = sr.ReadLine();
				this.m_nNearArithmeticFlag = Convert.ToInt32(strRecord.Remove(0, "NearArithmeticFlag:".Length));

				strRecord = sr.ReadLine();
				// bool.ToString writes "True" or "False", which Convert.ToBoolean accepts.
				this.m_bDrawVolumeTxtFrame = Convert.ToBoolean(strRecord.Remove(0, "DrawVolumeTxtFrame:".Length));

				strRecord = sr.ReadLine();
				this.m_bAccurateCalculate = Convert.ToBoolean(strRecord.Remove(0, "AccurateCalculate:".Length));

				// The last three values are guarded. At end of file ReadLine returns null, and
				// Remove then throws a NullReferenceException, which is a SystemException. A bad
				// number throws a FormatException, also a SystemException. In both cases the
				// default is used, so a file that ends after AccurateCalculate still loads.
				strRecord = sr.ReadLine();
				try
				{
					this.rotation_angle = Convert.ToDouble(strRecord.Remove(0, "RotationAngle:".Length));
				}
				catch (SystemException)
				{
					this.rotation_angle = 0;
				}

				strRecord = sr.ReadLine();
				try
				{
					this.angle_between_grid_lines = Convert.ToDouble(strRecord.Remove(0, "AngleBetweenGridLines:".Length));
				}
				catch (SystemException)
				{
					// Falls back to perpendicular grid lines, 90 degrees in radians.
					this.angle_between_grid_lines = 90 * Math.PI / 180d;
				}

				strRecord = sr.ReadLine();
				try
				{
					this.grid_line = Convert.ToBoolean(strRecord.Remove(0, "GridLine:".Length));
				}
				catch (SystemException)
				{
					this.grid_line = true;
				}

				// The reader is closed only on this path; reaching it requires every earlier
				// unguarded line to parse.
				sr.Close();
			}
		}

		//将配置信息内容写入文件
		public void WriteToFile()
		{
			// Creates the temp folder if needed, then writes the whole file from scratch.
			if (!Directory.Exists(this.m_sAppFolder)) //如果不存在
			{
				Directory.CreateDirectory(this.m_sAppFolder);//创建文件夹
			}
			// The file is deleted so the writer, opened in append mode, starts empty.
			if (File.Exists(this.m_sFileName)) //如果存在，则删除之
			{
				File.Delete(this.m_sFileName);
			}

			StreamWriter sw = new StreamWriter(this.m_sFileName, true);

			// The numeric argument is passed to Utilities.FormatDouble for each value: 1 for grid
			// spacing, 2 for heights and spacings.
			sw.WriteLine("XSpace:" + Utilities.FormatDouble(m_nXSpace, 1));
			sw.WriteLine("YSpace:" + Utilities.FormatDouble(m_nYSpace, 1));

			sw.WriteLine("PtGrdTxtHeight:" + Utilities.FormatDouble(this.m_nPointGrdTxtHeight, 2));
			sw.WriteLine("PtDgnTxtHeight:" + Utilities.FormatDouble(this.m_nPointDgnTxtHeight, 2));
			sw.WriteLine("PtNetTxtHeight:" + Utilities.FormatDouble(this.m_nPointNetTxtHeight, 2));
			sw.WriteLine("FillTxtHeight:" + Utilities.FormatDouble(this.m_nVolumeFillTxtHeight, 2));
			sw.WriteLine("CutTxtHeight:" + Utilities.FormatDouble(this.m_nVolumeCutTxtHeight, 2));
			sw.WriteLine("AxisTxtHeight:" + Utilities.FormatDouble(this.m_nStatAxisTxtHeight, 2));
			sw.WriteLine("TableTxtHeight:" + Utilities.FormatDouble(this.m_nStatTableTxtHeight, 2));

			sw.WriteLine("AxisLength:" + Utilities.FormatDouble(this.m_nStatAxisLength, 2));
			sw.WriteLine("AxisSpace:" + Utilities.FormatDouble(this.m_nStatAxisSpace, 2));
			sw.WriteLine("TableSpace:" + Utilities.FormatDouble(this.m_nStatTableSpace, 2));

			// Written with plain ToString so -1 and large colour numbers round-trip through
			// Convert.ToInt64.
			sw.WriteLine("PtGrdTxtColor:" + this.m_nPointGrdTxtColor.ToString());
			sw.WriteLine("PtDgnTxtColor:" + this.m_nPointDgnTxtColor.ToString());
			sw.WriteLine("PtNetTxtColor:" + this.m_nPointNetTxtColor.ToString());
			sw.WriteLine("FillTxtColor:" + this.m_nVolumeFillTxtColor.ToString());
			sw.WriteLine("CutTxtColor:" + this.m_nVolumeCutTxtColor.ToString());
			sw.WriteLine("AxisTxtColor:" + this.m_nStatAxisTxtColor.ToString());
			sw.WriteLine("TableTxtColor:" + this.m_nStatTableTxtColor.ToString());
			sw.WriteLine("TableLnColor:" + this.m_nStatTableLnColor.ToString());

			sw.WriteLine("GridLineColor:" + this.m_nGridLineColor.ToString());

			sw.WriteLine("GrdLocIndex:" + this.m_nPointGrdLocIndex.ToString());
			sw.WriteLine("DgnLocIndex:" + this.m_nPointDgnLocIndex.ToString());
			sw.WriteLine("NetLocIndex:" + this.m_nPointNetLocIndex.ToString());

			sw.WriteLine("LabelPointFlag:" + this.m_nLabelPointFlag.ToString());
			sw.WriteLine("LabelVolumeFlag:" + this.m_nLabelVolumeFlag.ToString());

			sw.WriteLine("NearArithmeticFlag:" + this.m_nNearArithmeticFlag.ToString());

			sw.WriteLine("DrawVolumeTxtFrame:" + this.m_bDrawVolumeTxtFrame.ToString());

			sw.WriteLine("AccurateCalculate:" + this.m_bAccurateCalculate.ToString());

			sw.WriteLine("RotationAngle:" + rotation_angle.ToString());

			sw.WriteLine("AngleBetweenGridLines:" + angle_between_grid_lines.ToString());

			sw.WriteLine("GridLine:" + this.grid_line.ToString());

			// Closing flushes the buffered lines to disk; the order of the lines above must match
			// ReadFromFile.
			sw.Close();
		}

		//获取RGB值
		public void GetRGBValue(long nColor, ref int nRValue, ref int nGValue, ref int nBValue)
		{
			// Conversion.Hex gives upper-case hex with no leading zeros, for example "FF" for 255.
			string hexColor = Microsoft.VisualBasic.Conversion.Hex(nColor);
			int nLength = hexColor.Length;
			if (nLength < 6)
			{
				// Pads to six digits. For "FF", nLength is 2, the loop runs for i = 0 to 3, and
				// four zeros give "0000FF".
				for (int i = 0; i <= 5 - nLength; i++)
				{
					hexColor = "0" + hexColor;
				}
				nLength = hexColor.Length;
			}
			// Only exactly six digits are split. A negative value or one above 16777215 gives more
			// digits and leaves the outputs unchanged; callers start them at 0.
			if (nLength == 6)
			{
				// The last two digits are red and the first two are blue, so "0000FF" from 255
				// gives R=255, G=0, B=0.
				nRValue = Convert.ToInt32(hexColor.Substring(hexColor.Length - 2, 2), 16);
				nGValue = Convert.ToInt32(hexColor.Substring(2, 2), 16);
				nBValue = Convert.ToInt32(hexColor.Substring(0, 2), 16);
			}
		}
	}
	#endregion
}
