/*
 * Lets the user edit the earthwork display settings: for eight list-view rows it embeds layer,
 * colour, height, location and style controls in the row cells, and separate controls hold label
 * placement, the volume text frame and the statistical chart spacing. The constructor copies the
 * shared Utilities.EarthWorkSetting into the private Setting, and every change handler writes only
 * into that copy. Cancel therefore just closes the form, while OK copies Setting back and writes
 * it to file. Layer, text style, dimension style and table style lists are read from the active
 * drawing through the AutoCAD COM interop objects. Handlers shared by several embedded controls
 * find the sender by comparing TabIndex values, and colour swatches are painted from the shared
 * current_color field, which must be set before each colour button is built.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Utilities = AeccEarthWorkPlan.Utilities;
using Autodesk.AutoCAD.Windows;
using Autodesk.AutoCAD.Colors;
using EWPApplication = AeccEarthWorkPlan.EWPApplication;

namespace AeccEarthWorkPlan
{
	public partial class DisplaySettingsUI : System.Windows.Forms.Form
	{
        #region class variable
        /// <summary>
        /// Height in pixels given to every embedded button. Together with minus_size it fixes the
        /// swatch size: 17 − 8 = 9, so each colour swatch is a 9×9 bitmap.
        /// </summary>
        private const int nColorBtnHeight = 17;
		/// <summary>
		/// Pixels taken off the button height to get the swatch edge in SetImageForButton. A button
		/// 8 pixels high or less would give a zero or negative size, and the Bitmap constructor
		/// would throw.
		/// </summary>
		private const int minus_size = 8;
		#endregion

		#region functional code
		/// <summary>
		/// Builds the dialog in a fixed order: designer controls, then the working copy of the
		/// settings, then the fixed list-view rows, then the embedded controls. Those controls take
		/// their bounds from the rows' sub-item rectangles, so the rows must exist before any Add*
		/// call.
		/// </summary>
		public DisplaySettingsUI()
		{
			// InitializeComponent creates every designer control used below, including
			// DisplaySettingsListView. It also wires handlers that write into Setting. The copy
			// into Setting comes next, so later edits touch only the copy and Cancel can drop
			// them.
			InitializeComponent();
			
			//for cancel changes
			Utilities.EarthWorkSetting.Copy(ref Setting);

			//set the combobox for the location of point labels and volume labels
			PointLocationComboBox.Items.Add(Properties.Resources.str_EarthWork_DisplaySettingsUI_PointLocationCB_Item1);
			PointLocationComboBox.Items.Add(Properties.Resources.str_EarthWork_DisplaySettingsUI_PointLocationCB_Item2);
			PointLocationComboBox.Items.Add(Properties.Resources.str_EarthWork_DisplaySettingsUI_PointLocationCB_Item3);
			// The stored flag is used directly as the item index, 0–2 for the three items; a value
			// outside that range makes this assignment throw ArgumentOutOfRangeException.
			// PointLocationComboBox_SelectedIndexChanged, wired in InitializeComponent, fires here
			// and writes back into Setting.
			PointLocationComboBox.SelectedIndex = Utilities.EarthWorkSetting.LabelPointFlag;

			VolumeLocationComboBox.Items.Add(Properties.Resources.str_EarthWork_DisplaySettingsUI_VolumeLocationCB_item1);
			VolumeLocationComboBox.Items.Add(Properties.Resources.str_EarthWork_DisplaySettingsUI_VolumeLocationCB_item2);
			// Same index rule for the two volume-label items: LabelVolumeFlag must be 0 or 1.
			VolumeLocationComboBox.SelectedIndex = Utilities.EarthWorkSetting.LabelVolumeFlag;
			
			//boundary
			VolumeTextBoundaryCheckBox.Checked = Utilities.EarthWorkSetting.DrawVolumeTxtFrame;

			//statistical chart settings
			DimensionExtensionLineLengthTextBox.Text = Utilities.EarthWorkSetting.StatAxisLength.ToString();	
			// These chart values are shown here with plain ToString. After bad input the
			// Validating handlers restore rounded text with a trailing foot mark, and both forms
			// parse because those handlers trim trailing apostrophes.
			BetweenDimensionAndGridLineTextBox.Text = Utilities.EarthWorkSetting.StatAxisSpace.ToString();
			BetweenTableAndGridLineTextBox.Text = Utilities.EarthWorkSetting.StatTableSpace.ToString();

			//initialize the list view
			//add the part and layer name
			ListViewItem PointGrdItem=new ListViewItem(Properties.Resources.NameEGElevationText);
			// Each row gets six cells in column order: component name, layer, colour, height,
			// location, style. The embedded controls added later are given these cells' bounds, so
			// the sub-item texts only size and fill the grid.
			PointGrdItem.Checked=true;
			PointGrdItem.SubItems.Add("EW-EG-ELEVATION");
			PointGrdItem.SubItems.Add("BYLAYER");
			PointGrdItem.SubItems.Add("2.0");
			PointGrdItem.SubItems.Add("Lower Right");
			PointGrdItem.SubItems.Add("Standard");
			
			ListViewItem PointDgnItem=new ListViewItem(Properties.Resources.NameFGElevationText);
			PointDgnItem.SubItems.Add("EW-FG-ELEVATION");
			PointDgnItem.SubItems.Add("BYLAYER");
			PointDgnItem.SubItems.Add("2.0");
			PointDgnItem.SubItems.Add("Top Right");
			PointDgnItem.SubItems.Add("Standard");
			
			ListViewItem PointNetItem=new ListViewItem(Properties.Resources.NameCutFillElevationText);
			PointNetItem.Checked=true;
			PointNetItem.SubItems.Add("EW-CF-ELEVATION");
			PointNetItem.SubItems.Add("BYLAYER");
			PointNetItem.SubItems.Add("2.0");
			PointNetItem.SubItems.Add("Top Right");
			PointNetItem.SubItems.Add("Standard");

			ListViewItem VolumeFillItem=new ListViewItem(Properties.Resources.NameFillVolumeText);
			VolumeFillItem.Checked=true;
			VolumeFillItem.SubItems.Add("EW-FILL-VOLUME");
			VolumeFillItem.SubItems.Add("BYLAYER");
			VolumeFillItem.SubItems.Add("3.0");
			// Volume, dimension, table and grid rows get no location combo (only cb1–cb3 exist),
			// so this cell holds blank text.
			VolumeFillItem.SubItems.Add("   ");
			VolumeFillItem.SubItems.Add("Standard");
			
			ListViewItem VolumeCutItem=new ListViewItem(Properties.Resources.NameCutVolumeText);
			VolumeCutItem.Checked=true;
			VolumeCutItem.SubItems.Add("EW-CUT-VOLUME");
			VolumeCutItem.SubItems.Add("BYLAYER");
			VolumeCutItem.SubItems.Add("3.0");
			VolumeCutItem.SubItems.Add("   ");
			VolumeCutItem.SubItems.Add("Standard");
			
			ListViewItem StatAxisItem=new ListViewItem(Properties.Resources.NameDimension);
			StatAxisItem.Checked=true;
			StatAxisItem.SubItems.Add("EW-DIMENSION");
			StatAxisItem.SubItems.Add("BYLAYER");
			StatAxisItem.SubItems.Add("2.0");
			StatAxisItem.SubItems.Add("   ");
			StatAxisItem.SubItems.Add("Standard");

			ListViewItem StatTableItem=new ListViewItem(Properties.Resources.NameStatisticalTable);
			StatTableItem.Checked=true;
			StatTableItem.SubItems.Add("EW-TABLE");
			StatTableItem.SubItems.Add("BYLAYER");
			StatTableItem.SubItems.Add("2.0");
			StatTableItem.SubItems.Add("   ");
			StatTableItem.SubItems.Add("Standard");
			
			ListViewItem GridLineItem=new ListViewItem(Properties.Resources.NameGridLine);
			GridLineItem.Checked=true;
			GridLineItem.SubItems.Add("EW-GRIDLINE");
			GridLineItem.SubItems.Add("BYLAYER");
			// The grid-line row has no height text box (tb1–tb7 cover rows 0–6), so this cell
			// stays blank.
			GridLineItem.SubItems.Add("   ");
			GridLineItem.SubItems.Add("   ");
			// Row 7's style cell later receives the line-type button b17 instead of a combo.
			GridLineItem.SubItems.Add("Bylayer");
			
			// This array order fixes the row numbers used by every Add* call and handler: 0
			// PointGrdItem, 1 PointDgnItem, 2 PointNetItem, 3 VolumeFillItem, 4 VolumeCutItem, 5
			// StatAxisItem, 6 StatTableItem, 7 GridLineItem. Reordering it would put controls over
			// the wrong settings.
			DisplaySettingsListView.Items.AddRange(new ListViewItem[]{PointGrdItem,PointDgnItem,PointNetItem,VolumeFillItem,VolumeCutItem,StatAxisItem,StatTableItem,GridLineItem});

			//get the font for all the embedded controls
			Font EmbeddedFont=new Font(this.Font.Name,8.25f,System.Drawing.FontStyle.Regular,System.Drawing.GraphicsUnit.Point,0);
			Rectangle listitembounds=new Rectangle();

			//add the comboboxes for layers
			listitembounds=DisplaySettingsListView.Items[0].SubItems[1].Bounds;
			// Column 1 gets one layer combo per row, and GetLayerNames queries the drawing again
			// for each one. SelectedLayerIndex returns -1 for a stored layer name not in the
			// drawing, which leaves that combo with nothing selected. The handler is attached
			// after AddComboBox sets the index, so building the combo does not run
			// LayerComboBoxSelectedIndexChanged.
			AddComboBox(ref cb11, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.PointGrdLayerName),1,0,EmbeddedFont);
			cb11.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);
			listitembounds=DisplaySettingsListView.Items[1].SubItems[1].Bounds;
			AddComboBox(ref cb12, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.PointDgnLayerName),1,1,EmbeddedFont);
			cb12.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);
			listitembounds=DisplaySettingsListView.Items[2].SubItems[1].Bounds;
			AddComboBox(ref cb13, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.PointNetLayerName),1,2,EmbeddedFont);
			cb13.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);

			listitembounds=DisplaySettingsListView.Items[3].SubItems[1].Bounds;
			AddComboBox(ref cb14, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.VolumeFillLayerName),1,3,EmbeddedFont);
			cb14.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);
			listitembounds=DisplaySettingsListView.Items[4].SubItems[1].Bounds;
			AddComboBox(ref cb15, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.VolumeCutLayerName),1,4,EmbeddedFont);
			cb15.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);
			
			listitembounds=DisplaySettingsListView.Items[5].SubItems[1].Bounds;
			AddComboBox(ref cb16, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.StatAxisLayerName),1,5,EmbeddedFont);
			cb16.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);

			listitembounds=DisplaySettingsListView.Items[6].SubItems[1].Bounds;
			AddComboBox(ref cb17, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.StatTableLayerName),1,6,EmbeddedFont);
			cb17.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);

			listitembounds=DisplaySettingsListView.Items[7].SubItems[1].Bounds;
			AddComboBox(ref cb18, GetLayerNames(), listitembounds, SelectedLayerIndex(Utilities.EarthWorkSetting.GridLineLayerName),1,7,EmbeddedFont);
			cb18.SelectedIndexChanged += new System.EventHandler(LayerComboBoxSelectedIndexChanged);
			
			//add the color buttons
			if(Utilities.EarthWorkSetting.PointGrdTxtColor!=-1)
			{
				// A colour other than -1 is a packed RGB value. GetDefaultColor decodes it into
				// current_color, which AddButton paints as the swatch and whose display name
				// becomes the caption. -1 means ByLayer, so the else branch takes the swatch
				// colour from the row's layer.
				GetDefaultColor(Utilities.EarthWorkSetting.PointGrdTxtColor);
				AddButton(ref b9, current_color.ColorNameForDisplay, 2, 0, EmbeddedFont);
			}
			else
			{
				// With no layer selected (index -1) a default Color is used instead of looking up
				// an empty layer name; otherwise the layer's TrueColor is converted. current_color
				// must be assigned before AddButton, because column-2 buttons paint their swatch
				// from it.
				current_color=cb11.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb11.Text).TrueColor);
				AddButton(ref b9, "BYLAYER", 2, 0, EmbeddedFont);
			}
			// All eight colour buttons share b_Click, which tells them apart by TabIndex.
			b9.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.PointDgnTxtColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.PointDgnTxtColor);
				AddButton(ref b10, current_color.ColorNameForDisplay, 2, 1, EmbeddedFont);
			}
			else
			{
				current_color=cb12.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb12.Text).TrueColor);
				AddButton(ref b10, "BYLAYER", 2, 1, EmbeddedFont);
			}
			b10.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.PointNetTxtColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.PointNetTxtColor);
				AddButton(ref b11, current_color.ColorNameForDisplay, 2, 2, EmbeddedFont);
			}
			else
			{
				current_color=cb13.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb13.Text).TrueColor);
				AddButton(ref b11, "BYLAYER", 2, 2, EmbeddedFont);
			}
			b11.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.VolumeFillTxtColor !=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.VolumeFillTxtColor);
				AddButton(ref b12, current_color.ColorNameForDisplay, 2, 3, EmbeddedFont);
			}
			else
			{
				current_color=cb14.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb14.Text).TrueColor);
				AddButton(ref b12, "BYLAYER", 2, 3, EmbeddedFont);
			}
			b12.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.VolumeCutTxtColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.VolumeCutTxtColor);
				AddButton(ref b13, current_color.ColorNameForDisplay, 2, 4, EmbeddedFont);
			}	
			else
			{
				current_color=cb15.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb15.Text).TrueColor);
				AddButton(ref b13, "BYLAYER", 2, 4, EmbeddedFont);
			}
			b13.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.StatAxisTxtColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.StatAxisTxtColor);
				AddButton(ref b14, current_color.ColorNameForDisplay, 2, 5, EmbeddedFont);
			}
			else
			{
				current_color=cb16.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb16.Text).TrueColor);
				AddButton(ref b14, "BYLAYER", 2, 5, EmbeddedFont);
			}
			b14.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.StatTableTxtColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.StatTableTxtColor);
				AddButton(ref b15, current_color.ColorNameForDisplay, 2, 6, EmbeddedFont);
			}
			else
			{
				current_color=cb17.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb17.Text).TrueColor);
				AddButton(ref b15, "BYLAYER", 2, 6, EmbeddedFont);
			}
			b15.Click+=new System.EventHandler(b_Click);

			if(Utilities.EarthWorkSetting.GridLineColor!=-1)
			{
				GetDefaultColor(Utilities.EarthWorkSetting.GridLineColor);
				AddButton(ref b16, current_color.ColorNameForDisplay, 2, 7, EmbeddedFont);
			}
			else
			{
				current_color=cb18.SelectedIndex<0 ? new Autodesk.AutoCAD.Colors.Color() : Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb18.Text).TrueColor);
				AddButton(ref b16, "BYLAYER", 2, 7, EmbeddedFont);
			}
			b16.Click+=new System.EventHandler(b_Click);
			
			// add the line type button
			AddButton(ref b17,Utilities.EarthWorkSetting.GridLineTypeName,5,7,EmbeddedFont);
			// b17 sits in the style cell of row 7 and shows the stored line type name. It is not
			// in column 2, so AddButton paints no swatch on it.
			b17.Click+= new System.EventHandler(b_Click_LineType);

			//initialize other fictitious color buttons
			b18.BackColor=b19.BackColor=b20.BackColor=b21.BackColor=b22.BackColor=b23.BackColor=System.Drawing.Color.Gray;
			// b18–b23 fill cells that have no editable setting: row 7's height cell (column 3) and
			// the location cells (column 4) of rows 3–7. They are added disabled, and being
			// outside column 2 they get no swatch.
			current_color=Autodesk.AutoCAD.Colors.Color.FromColor(b18.BackColor);
			AddButton(ref b18,"",3,7,EmbeddedFont);
			AddButton(ref b19,"",4,3,EmbeddedFont);
			AddButton(ref b20,"",4,4,EmbeddedFont);
			AddButton(ref b21,"",4,5,EmbeddedFont);
			AddButton(ref b22,"",4,6,EmbeddedFont);
			AddButton(ref b23,"",4,7,EmbeddedFont);
			b18.Enabled=false;
			b19.Enabled=false;
			b20.Enabled=false;
			b21.Enabled=false;
			b22.Enabled=false;
			b23.Enabled=false;
			// change the font again
			Font EmbeddedFont2=new Font(this.Font.Name, 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);

			//add the textboxes for text height
			AddTextBox(ref tb1, DisplaySettingsListView.Items[0].SubItems[2].Bounds, Utilities.EarthWorkSetting.PointGrdTxtHeight.ToString(), 3, 0, EmbeddedFont2);
			// The height boxes use the 9-point font and cover rows 0–6 in column 3. The text comes
			// from the shared settings, which at this point equal Setting, and
			// HeightTextBox_Validating stores later edits into Setting.
			tb1.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb2, DisplaySettingsListView.Items[1].SubItems[2].Bounds, Utilities.EarthWorkSetting.PointDgnTxtHeight.ToString(), 3, 1, EmbeddedFont2);
			tb2.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb3, DisplaySettingsListView.Items[2].SubItems[2].Bounds, Utilities.EarthWorkSetting.PointNetTxtHeight.ToString(), 3, 2, EmbeddedFont2);
			tb3.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb4, DisplaySettingsListView.Items[3].SubItems[2].Bounds, Utilities.EarthWorkSetting.VolumeFillTxtHeight.ToString(), 3, 3, EmbeddedFont2);
			tb4.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb5, DisplaySettingsListView.Items[4].SubItems[2].Bounds, Utilities.EarthWorkSetting.VolumeCutTxtHeight.ToString(), 3, 4, EmbeddedFont2);
			tb5.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb6, DisplaySettingsListView.Items[5].SubItems[2].Bounds, Utilities.EarthWorkSetting.StatAxisTxtHeight.ToString(), 3, 5, EmbeddedFont2);
			tb6.Validating += new CancelEventHandler(HeightTextBox_Validating);

			AddTextBox(ref tb7, DisplaySettingsListView.Items[6].SubItems[2].Bounds, Utilities.EarthWorkSetting.StatTableTxtHeight.ToString(), 3, 6, EmbeddedFont2);
			tb7.Validating += new CancelEventHandler(HeightTextBox_Validating);

			//add the comboboxes for location
			AddComboBox(ref cb1, location_string, DisplaySettingsListView.Items[0].SubItems[4].Bounds, Utilities.EarthWorkSetting.PointGrdLocIndex,4,0,EmbeddedFont);
			// Only the three elevation rows get a location combo. The stored index selects one of
			// the four location_string entries, so it must be -1 to 3 or the assignment throws.
			cb1.SelectedIndexChanged += new System.EventHandler(LocationComboBox_SelectedIndexChanged);

			AddComboBox(ref cb2, location_string, DisplaySettingsListView.Items[1].SubItems[4].Bounds, Utilities.EarthWorkSetting.PointDgnLocIndex,4,1,EmbeddedFont);
			cb2.SelectedIndexChanged += new System.EventHandler(LocationComboBox_SelectedIndexChanged);

			AddComboBox(ref cb3, location_string, DisplaySettingsListView.Items[2].SubItems[4].Bounds, Utilities.EarthWorkSetting.PointNetLocIndex,4,2,EmbeddedFont);
			cb3.SelectedIndexChanged += new System.EventHandler(LocationComboBox_SelectedIndexChanged);

			//add the combobox for textstyle
			AddComboBox(ref cb4, GetTextStyles(), DisplaySettingsListView.Items[0].SubItems[5].Bounds, SelectedTextStyleIndex(Utilities.EarthWorkSetting.EGElevationTextStyleName),5,0,EmbeddedFont);
			// Text style combos cover rows 0–4. SelectedTextStyleIndex falls back to index 0, the
			// first style in the drawing, when the stored name is missing. That fallback reaches
			// Setting only once the user changes the selection.
			cb4.SelectedIndexChanged += new System.EventHandler(TextStyleComboBox_SelectedIndexChanged);

			AddComboBox(ref cb5, GetTextStyles(), DisplaySettingsListView.Items[1].SubItems[5].Bounds, SelectedTextStyleIndex(Utilities.EarthWorkSetting.FGElevationTextStyleName),5,1,EmbeddedFont);
			cb5.SelectedIndexChanged += new System.EventHandler(TextStyleComboBox_SelectedIndexChanged);

			AddComboBox(ref cb6, GetTextStyles(), DisplaySettingsListView.Items[2].SubItems[5].Bounds, SelectedTextStyleIndex(Utilities.EarthWorkSetting.CutFillElevationTextStyleName),5,2,EmbeddedFont);
			cb6.SelectedIndexChanged += new System.EventHandler(TextStyleComboBox_SelectedIndexChanged);

			AddComboBox(ref cb7, GetTextStyles(), DisplaySettingsListView.Items[3].SubItems[5].Bounds, SelectedTextStyleIndex(Utilities.EarthWorkSetting.FillVolumeTextStyleName),5,3,EmbeddedFont);
			cb7.SelectedIndexChanged += new System.EventHandler(TextStyleComboBox_SelectedIndexChanged);

			AddComboBox(ref cb8, GetTextStyles(), DisplaySettingsListView.Items[4].SubItems[5].Bounds, SelectedTextStyleIndex(Utilities.EarthWorkSetting.CutVolumeTextStyleName),5,4,EmbeddedFont);
			cb8.SelectedIndexChanged += new System.EventHandler(TextStyleComboBox_SelectedIndexChanged);

			// The dimension style combo on row 5 always starts at index 0, and no
			// SelectedIndexChanged handler is attached to it.
			AddComboBox(ref cb9, GetDimStyles(), DisplaySettingsListView.Items[5].SubItems[5].Bounds, 0,5,5,EmbeddedFont);
			// The table style combo on row 6 selects the stored StatTableStyleName, or index 0
			// when that name is absent.
			AddComboBox(ref cb10, GetTableStyles(), DisplaySettingsListView.Items[6].SubItems[5].Bounds, SelectedTableStyleIndex(),5,6,EmbeddedFont);
			cb10.SelectedIndexChanged += new System.EventHandler(TableStyleComboBox_SelectedIndexChanged);
		}

		/// <summary>
		/// Copies the chosen style name into the matching Setting field. Each test is a separate
		/// if, so the sender must share its TabIndex with exactly one of cb4–cb8. A combo whose
		/// TabIndex matches none of them changes nothing.
		/// </summary>
		private void TextStyleComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb4.TabIndex)
				Setting.EGElevationTextStyleName=((System.Windows.Forms.ComboBox)sender).Text;
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb5.TabIndex)
				Setting.FGElevationTextStyleName=((System.Windows.Forms.ComboBox)sender).Text;
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb6.TabIndex)
				Setting.CutFillElevationTextStyleName=((System.Windows.Forms.ComboBox)sender).Text;	
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb7.TabIndex)
				Setting.FillVolumeTextStyleName=((System.Windows.Forms.ComboBox)sender).Text;	
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb8.TabIndex)
				Setting.CutVolumeTextStyleName=((System.Windows.Forms.ComboBox)sender).Text;	
		}
		
		/// <summary>
		/// Linear, case-sensitive search of the drawing's text style names. Returns the first
		/// match, or 0 when nothing matches, so a missing style maps to the first listed style.
		/// </summary>
		private int SelectedTextStyleIndex(string SelectedTextStyleName)
		{
			string[] textstylenames=GetTextStyles();
			
			for(int i=0; i<textstylenames.Length; i++)
			{
				if(SelectedTextStyleName==textstylenames[i])
				{
					return i;
				}
			}
			return 0;
		}

		/// <summary>
		/// Same search as SelectedTextStyleIndex, but it reads StatTableStyleName from the shared
		/// settings rather than from Setting; returns 0 when not found.
		/// </summary>
		private int SelectedTableStyleIndex()
		{
			string[] tablestylenames=GetTableStyles();

			for(int i=0; i<tablestylenames.Length; i++)
			{
				if((Utilities.EarthWorkSetting.StatTableStyleName==tablestylenames[i]))
				{
					return i;
				}
			}
			return 0;
		}

		/// <summary>
		/// Only cb10 is wired to this handler, so the sender's text is taken without a TabIndex
		/// check.
		/// </summary>
		private void TableStyleComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			Setting.StatTableStyleName=((System.Windows.Forms.ComboBox)sender).Text;
		}

		/// <summary>
		/// Stores the selected index, not the text, so the order of location_string defines what
		/// PointGrdLocIndex, PointDgnLocIndex and PointNetLocIndex mean.
		/// </summary>
		private void LocationComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb1.TabIndex)
				Setting.PointGrdLocIndex=((System.Windows.Forms.ComboBox)sender).SelectedIndex;
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb2.TabIndex)
				Setting.PointDgnLocIndex=((System.Windows.Forms.ComboBox)sender).SelectedIndex;
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb3.TabIndex)
				Setting.PointNetLocIndex=((System.Windows.Forms.ComboBox)sender).SelectedIndex;	
		}
		
		/// <summary>
		/// Runs when a height box loses focus. It never sets e.Cancel, so focus always moves on;
		/// bad input is instead reverted to the last value held in Setting.
		/// </summary>
		private void HeightTextBox_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Modified is false for text set in code (the constructor, SetDefaultValue or the
			// revert below), so only user edits are parsed.
			if(!((System.Windows.Forms.TextBox)sender).Modified)
				return;

			try
			{
				Convert.ToDouble(((System.Windows.Forms.TextBox)sender).Text);	
			}
			catch(System.SystemException )
			{
				EWPApplication.MessageBox(Properties.Resources.ErrorInvalidValue);
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb1.TabIndex)
					tb1.Text=Setting.PointGrdTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb2.TabIndex)
					tb2.Text=Setting.PointDgnTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb3.TabIndex)
					tb3.Text=Setting.PointNetTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb4.TabIndex)
					tb4.Text=Setting.VolumeFillTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb5.TabIndex)
					tb5.Text=Setting.VolumeCutTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb6.TabIndex)
					tb6.Text=Setting.StatAxisTxtHeight.ToString();
				if(((System.Windows.Forms.TextBox)sender).TabIndex==tb7.TabIndex)
					tb7.Text=Setting.StatTableTxtHeight.ToString();	
				// Returning here leaves the previous value in Setting untouched.
				return;
			}	
			// The parse is repeated on the matched box's own text, which is the sender's text that
			// has just parsed.
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb1.TabIndex)
				Setting.PointGrdTxtHeight=Convert.ToDouble(tb1.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb2.TabIndex)
				Setting.PointDgnTxtHeight=Convert.ToDouble(tb2.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb3.TabIndex)
				Setting.PointNetTxtHeight=Convert.ToDouble(tb3.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb4.TabIndex)
				Setting.VolumeFillTxtHeight=Convert.ToDouble(tb4.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb5.TabIndex)
				Setting.VolumeCutTxtHeight=Convert.ToDouble(tb5.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb6.TabIndex)
				Setting.StatAxisTxtHeight=Convert.ToDouble(tb6.Text);
			if(((System.Windows.Forms.TextBox)sender).TabIndex==tb7.TabIndex)
				Setting.StatTableTxtHeight=Convert.ToDouble(tb7.Text);	
		}

		/// <summary>
		/// Picking another layer makes the colour button show ByLayer with the new layer's colour.
		/// The row's colour in Setting is set to -1, the ByLayer marker.
		/// </summary>
		private void LayerComboBoxSelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Each branch sets the button height to nColorBtnHeight before SetImageForButton,
			// because the swatch size is derived from the button's current height. The layer
			// colour is looked up in the active drawing by the combo's text.
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb11.TabIndex)
			{
				Setting.PointGrdLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.PointGrdTxtColor=-1;
				b9.Height=nColorBtnHeight;
				b9.Text="BYLAYER";
				SetImageForButton(ref b9, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.PointGrdLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb12.TabIndex)
			{
				Setting.PointDgnLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.PointDgnTxtColor=-1;
				b10.Height=nColorBtnHeight;
				b10.Text="BYLAYER";
				SetImageForButton(ref b10, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.PointDgnLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb13.TabIndex)
			{
				Setting.PointNetLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.PointNetTxtColor=-1;
				b11.Height=nColorBtnHeight;
				b11.Text="BYLAYER";
				SetImageForButton(ref b11, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.PointNetLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb14.TabIndex)
			{
				Setting.VolumeFillLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.VolumeFillTxtColor=-1;
				b12.Height=nColorBtnHeight;
				b12.Text="BYLAYER";
				SetImageForButton(ref b12, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.VolumeFillLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb15.TabIndex)
			{
				Setting.VolumeCutLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.VolumeCutTxtColor=-1;
				b13.Height=nColorBtnHeight;
				b13.Text="BYLAYER";
				SetImageForButton(ref b13, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.VolumeCutLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb16.TabIndex)
			{
				Setting.StatAxisLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.StatAxisTxtColor=-1;
				b14.Height=nColorBtnHeight;
				b14.Text="BYLAYER";
				SetImageForButton(ref b14, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.StatAxisLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb17.TabIndex)
			{
				Setting.StatTableLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.StatTableTxtColor=-1;
				b15.Height=nColorBtnHeight;
				b15.Text="BYLAYER";
				SetImageForButton(ref b15, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.StatTableLayerName).TrueColor));
			}
			if(((System.Windows.Forms.ComboBox)sender).TabIndex==cb18.TabIndex)
			{
				Setting.GridLineLayerName=((System.Windows.Forms.ComboBox)sender).Text;
				Setting.GridLineColor=-1;
				b16.Height=nColorBtnHeight;
				b16.Text="BYLAYER";
				SetImageForButton(ref b16, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Setting.GridLineLayerName).TrueColor));
			}
		}

		/// <summary>
		/// Returns the position of LayerName in the GetLayerNames list, or -1 when it is absent. -1
		/// is a valid ComboBox.SelectedIndex that clears the selection, which the constructor
		/// detects with SelectedIndex&lt;0.
		/// </summary>
		private int SelectedLayerIndex(string LayerName)
		{
			string[] names=GetLayerNames();

			for(int i=0; i<names.Length; i++)
			{
				if(LayerName==names[i])
				{
					return i;
				}
			}
			return -1;
		}

		/// <summary>
		/// Collects layer names in the COM collection's Item(i) order from the AeccXApplication
		/// document. The list is rebuilt on every call, so each combo and lookup sees the layers
		/// present at that moment.
		/// </summary>
		private string[] GetLayerNames()
		{
			//get all the layers
			Autodesk.AutoCAD.Interop.Common.AcadLayers layers=EWPApplication.AeccXApplication.ActiveDocument.Layers;
			System.Collections.ArrayList names=new System.Collections.ArrayList();		
			for(int i=0; i<layers.Count; i++)
			{
				names.Add( layers.Item(i).Name);
			}
			return (string[])names.ToArray(typeof(string));
		}

		/// <summary>
		/// Like GetLayerNames, except that styles with a null Name are skipped. Positions in the
		/// returned array therefore need not match Item(i) positions in the COM collection.
		/// </summary>
		private string[] GetTextStyles()
		{
			//get all the text styles
			Autodesk.AutoCAD.Interop.Common.AcadTextStyles textstyles=EWPApplication.AeccXApplication.ActiveDocument.TextStyles;
			System.Collections.ArrayList names=new System.Collections.ArrayList();		
 
			for(int i=0; i<textstyles.Count; i++)
			{
				if(textstyles.Item(i).Name!=null)
				{
					names.Add( textstyles.Item(i).Name);
				}
			}
			return (string[])names.ToArray(typeof(string));
		}

		/// <summary>
		/// Reads every dimension style name with no filtering; the result fills cb9.
		/// </summary>
		private string[] GetDimStyles()
		{
			//get all the dim styles
			Autodesk.AutoCAD.Interop.Common.AcadDimStyles dimstyles=EWPApplication.AeccXApplication.ActiveDocument.DimStyles;
			System.Collections.ArrayList names=new System.Collections.ArrayList();		
			
			for(int i=0; i<dimstyles.Count; i++)
			{
				names.Add( dimstyles.Item(i).Name);
			}
			return (string[])names.ToArray(typeof(string));
		}

		/// <summary>
		/// Reads the drawing's "acad_tablestyle" dictionary and casts each entry with as to
		/// AcadTableStyle before taking its name.
		/// </summary>
		private string[] GetTableStyles()
		{
			System.Collections.ArrayList names=new System.Collections.ArrayList();
			Autodesk.AutoCAD.Interop.Common.AcadDictionary ad = EWPApplication.AeccXApplication.ActiveDocument.Dictionaries.Item("acad_tablestyle") as Autodesk.AutoCAD.Interop.Common.AcadDictionary;
			for( int i=0;i<ad.Count;i++)
			{
				Autodesk.AutoCAD.Interop.Common.AcadTableStyle style = ad.Item(i) as Autodesk.AutoCAD.Interop.Common.AcadTableStyle;
				names.Add( style.Name);
			}
			return (string[])names.ToArray(typeof(string));
		}

		/// <summary>
		/// Fills the combo, selects select_index, sets its style, font and bounds, and hands it to
		/// the list view at (col, row). select_index must be -1 or below items.Length, or setting
		/// SelectedIndex throws ArgumentOutOfRangeException.
		/// </summary>
		private void AddComboBox(ref ComboBox cb, string[] items, Rectangle bounds, int select_index, int col, int row, Font font)
		{
			// BeginUpdate/EndUpdate suppress a repaint for each added item.
			cb.BeginUpdate();
				for(int i=0; i<items.Length; i++)
				{
					cb.Items.Add(items[i] );
				}
			cb.EndUpdate();
			// Callers attach their handler only after this call, so this assignment raises
			// SelectedIndexChanged with no listener.
			cb.SelectedIndex=select_index;
			// DropDownList blocks free typing, so Text is always one of the listed names, which
			// the layer and style lookups by Text depend on.
			cb.DropDownStyle=System.Windows.Forms.ComboBoxStyle.DropDownList;
			cb.Font=font;
			cb.Bounds=bounds;
			DisplaySettingsListView.AddEmbeddedControl(cb, col, row);
		}

		/// <summary>
		/// Places a centred text box over the given cell. Unlike AddComboBox it takes no item list;
		/// the caller attaches the Validating handler.
		/// </summary>
		private void AddTextBox(ref TextBox tb, Rectangle bounds, string text, int col, int row, Font font)
		{			
			tb.Bounds=bounds;
			tb.Font=font;
			tb.TextAlign=System.Windows.Forms.HorizontalAlignment.Center;
			tb.Text=text;
			DisplaySettingsListView.AddEmbeddedControl(tb, col, row);
		}

		/// <summary>
		/// Sets up a flat button and embeds it at (col, row). Height is set before the swatch
		/// because SetImageForButton sizes its bitmap from b.Height.
		/// </summary>
		private void AddButton(ref Button b, string text, int col, int row, Font font)
		{
			b.Text=text;
			b.FlatStyle=System.Windows.Forms.FlatStyle.Flat;
			b.BackColor=System.Drawing.SystemColors.Window;
			b.Font=font;
			b.Height=nColorBtnHeight;
			
			// Column 2 is the colour column, and only there is a swatch painted, from
			// current_color. Callers must set current_color first: a red layer colour, for
			// instance, gives a 9×9 red square left of the centred caption.
			if(col==2)
			{			
				SetImageForButton(ref b,current_color.ColorValue);
				b.ImageAlign=System.Drawing.ContentAlignment.MiddleLeft;
				b.TextAlign=System.Drawing.ContentAlignment.MiddleCenter;
			}
			DisplaySettingsListView.AddEmbeddedControl(b, col, row);
		}

		/// <summary>
		/// Shared by b9–b16. On OK the caption becomes the picked colour's display name and the
		/// swatch is repainted. The matching Setting field then receives -1 for ByLayer, or
		/// otherwise the value packed by Utilities.SetRGBValue; cancelling the dialog changes
		/// nothing.
		/// </summary>
		private void b_Click(object sender, System.EventArgs e)
		{
			Autodesk.AutoCAD.Windows.ColorDialog colorDlg=new Autodesk.AutoCAD.Windows.ColorDialog();
			// IncludeByBlockByLayer lets the dialog offer ByLayer and ByBlock; only ByLayer gets
			// special handling below.
			colorDlg.IncludeByBlockByLayer=true;
			
			if(colorDlg.ShowDialog()==System.Windows.Forms.DialogResult.OK)
			{
				((Button)sender).Text=colorDlg.Color.ColorNameForDisplay;
				current_color=colorDlg.Color;
				
				// 256 is AutoCAD's ByLayer colour index. The button keeps the ByLayer caption, but
				// the swatch comes from the selected layer's true colour at the time of the pick;
				// Setting stores -1, the ByLayer marker.
				if(current_color.ColorIndex==256) //BYLAYER
				{
					if(((Button)sender).TabIndex==b9.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb11.Text).TrueColor);
					if(((Button)sender).TabIndex==b10.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb12.Text).TrueColor);
					if(((Button)sender).TabIndex==b11.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb13.Text).TrueColor);
					if(((Button)sender).TabIndex==b12.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb14.Text).TrueColor);
					if(((Button)sender).TabIndex==b13.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb15.Text).TrueColor);
					if(((Button)sender).TabIndex==b14.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb16.Text).TrueColor);
					if(((Button)sender).TabIndex==b15.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb17.Text).TrueColor);
					if(((Button)sender).TabIndex==b16.TabIndex)
						current_color=Utilities.AcadAcCmColorToColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(cb18.Text).TrueColor);
				}
				
				// current_color now holds the picked colour, or for a ByLayer pick the layer's
				// colour, and that colour becomes the swatch.
				Button b=((Button)sender);
				b.Height=nColorBtnHeight;
				SetImageForButton(ref b,current_color.ColorValue);
				// The -1 test reads colorDlg.Color, not current_color, because in the ByLayer case
				// current_color was replaced by the layer's colour.
				if(b.TabIndex==b9.TabIndex)
					Setting.PointGrdTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b10.TabIndex)
					Setting.PointDgnTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b11.TabIndex)
					Setting.PointNetTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b12.TabIndex)
					Setting.VolumeFillTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b13.TabIndex)
					Setting.VolumeCutTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b14.TabIndex)
					Setting.StatAxisTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b15.TabIndex)
					Setting.StatTableTxtColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
				if(b.TabIndex==b16.TabIndex)
					Setting.GridLineColor=colorDlg.Color.ColorIndex==256 ? -1 : Utilities.SetRGBValue(current_color);
			}	
		}
		
		/// <summary>
		/// Paints a solid square of b.Height − minus_size pixels per side, pixel by pixel, and sets
		/// it as the button image through a GDI bitmap handle. For the 17-pixel buttons that is
		/// 9×9, or 81 SetPixel calls.
		/// </summary>
		private void SetImageForButton(ref Button b,System.Drawing.Color color)
		{
			Bitmap bm=new Bitmap(b.Height-minus_size,b.Height-minus_size);
			for(int i=0;i<bm.Width;i++)
			{
				for(int j=0;j<bm.Height;j++)
				{
					bm.SetPixel(i,j,color);
				}
			}
			b.Image =Image.FromHbitmap  (bm.GetHbitmap ());		
		}

		private void b_Click_LineType(object sender, System.EventArgs e)
		{
			Autodesk.AutoCAD.Windows.ColorDialog colorDlg=new Autodesk.AutoCAD.Windows.ColorDialog();
			colorDlg.IncludeByBlockByLayer=true;
			colorDlg.ShowDialog();
		}

		/// <summary>
		/// Closing without copying drops every change held in Setting, and
		/// Utilities.EarthWorkSetting keeps its values, unless Set Default has already reset and
		/// saved them.
		/// </summary>
		private void Cancel_Button_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Copies the working Setting into the shared Utilities.EarthWorkSetting, then saves that
		/// shared object with WriteToFile. The copy must come first or the file would hold the old
		/// values.
		/// </summary>
		private void OKButton_Click(object sender, System.EventArgs e)
		{
			Setting.Copy(ref Utilities.EarthWorkSetting);
			Utilities.EarthWorkSetting.WriteToFile();		
			Close();
		}

		/// <summary>
		/// Asks for confirmation first; answering No leaves both setting objects and all controls
		/// unchanged.
		/// </summary>
		private void SetDefaultButton_Click(object sender, System.EventArgs e)
		{
			if(EWPApplication.MessageBox(Properties.Resources.PromptIfSetDefault,MessageBoxButtons.YesNo)== DialogResult.Yes)
			{
				SetDefaultValue();
			}
		}

		/// <summary>
		/// Resets the shared settings to their defaults and saves them at once, then pushes those
		/// values into the controls. Because the file is written here, a later Cancel does not undo
		/// the reset.
		/// </summary>
		private void SetDefaultValue()
		{
			//set values in Setting
			Utilities.EarthWorkSetting.SetDefault();
			Utilities.EarthWorkSetting.WriteToFile();

			//set layer
			cb11.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.PointGrdLayerName);
			cb12.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.PointDgnLayerName);
			cb13.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.PointNetLayerName);
			cb14.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.VolumeFillLayerName);
			cb15.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.VolumeCutLayerName);
			cb16.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.StatAxisLayerName);
			cb17.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.StatTableLayerName);
			cb18.SelectedIndex=SelectedLayerIndex(Utilities.EarthWorkSetting.GridLineLayerName);  		
			
			//set color
			b9.Text="BYLAYER";
			b10.Text="BYLAYER";
			b11.Text="BYLAYER";
			b12.Text="BYLAYER";
			b13.Text="BYLAYER";
			b14.Text="BYLAYER";
			b15.Text="BYLAYER";
			b16.Text="BYLAYER";
			b17.Text="ByLayer";

			SetImageForButton(ref b9, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.PointGrdLayerName).TrueColor));
			SetImageForButton(ref b10, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.PointDgnLayerName).TrueColor));
			SetImageForButton(ref b11, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.PointNetLayerName).TrueColor));
			SetImageForButton(ref b12, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.VolumeFillLayerName).TrueColor));
			SetImageForButton(ref b13, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.VolumeCutLayerName).TrueColor));
			SetImageForButton(ref b14, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.StatAxisLayerName).TrueColor));
			SetImageForButton(ref b15, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.StatTableLayerName).TrueColor));
			SetImageForButton(ref b16, Utilities.AcadAcCmColorToSystemColor(EWPApplication.AcadXApplication.ActiveDocument.Layers.Item(Utilities.EarthWorkSetting.GridLineLayerName).TrueColor));
			
			//height
			tb1.Text=Utilities.EarthWorkSetting.PointGrdTxtHeight.ToString();
			tb2.Text=Utilities.EarthWorkSetting.PointDgnTxtHeight.ToString();
			tb3.Text=Utilities.EarthWorkSetting.PointNetTxtHeight.ToString();
			tb4.Text=Utilities.EarthWorkSetting.VolumeFillTxtHeight.ToString();
			tb5.Text=Utilities.EarthWorkSetting.VolumeCutTxtHeight.ToString();
			tb6.Text=Utilities.EarthWorkSetting.StatAxisTxtHeight.ToString();
			tb7.Text=Utilities.EarthWorkSetting.StatTableTxtHeight.ToString();
			
			//location
			cb1.SelectedIndex=Utilities.EarthWorkSetting.PointGrdLocIndex;
			cb2.SelectedIndex=Utilities.EarthWorkSetting.PointDgnLocIndex;
			cb3.SelectedIndex=Utilities.EarthWorkSetting.PointNetLocIndex;
			
			//boundary
			VolumeTextBoundaryCheckBox.Checked=Utilities.EarthWorkSetting.DrawVolumeTxtFrame;		
		
			//label of point and volume
			PointLocationComboBox.SelectedIndex=Utilities.EarthWorkSetting.LabelPointFlag;
			VolumeLocationComboBox.SelectedIndex=Utilities.EarthWorkSetting.LabelVolumeFlag;

			//statistical chart settings
			DimensionExtensionLineLengthTextBox.Text=Utilities.EarthWorkSetting.StatAxisLength.ToString();	
			BetweenDimensionAndGridLineTextBox.Text=Utilities.EarthWorkSetting.StatAxisSpace.ToString();
			BetweenTableAndGridLineTextBox.Text=Utilities.EarthWorkSetting.StatTableSpace.ToString();

			//for cancel changes
			Utilities.EarthWorkSetting.Copy(ref Setting);

			// The copy into Setting above must follow every control assignment, because the
			// handlers those assignments fire write into Setting. Refresh then repaints the form
			// and its embedded controls.
			this.Refresh();
		}

		/// <summary>
		/// Decodes the packed colour with Setting.GetRGBValue into three components and stores the
		/// result in current_color for the next AddButton call. Components are expected in 0–255,
		/// since the (byte) casts keep only the low 8 bits.
		/// </summary>
		private void GetDefaultColor(long color_value)
		{
			int red=0;int green=0; int blue=0;
			Setting.GetRGBValue(color_value, ref red, ref green,ref blue);
			current_color=Autodesk.AutoCAD.Colors.Color.FromRgb((byte)red,(byte)green,(byte)blue);
		}

		/// <summary>
		/// Maps the displayed text back to a flag by comparing it with resource strings:
		/// NameOriginalPointLocation → 0, NameSymbolLabel → 1, NameNoLabel → 2. Text that matches
		/// none of them leaves LabelPointFlag unchanged.
		/// </summary>
		private void PointLocationComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(PointLocationComboBox.Text==Properties.Resources.NameOriginalPointLocation)
			{
				Setting.LabelPointFlag=0;
			}
			if(PointLocationComboBox.Text==Properties.Resources.NameSymbolLabel)
			{
				Setting.LabelPointFlag=1;
			}
			if(PointLocationComboBox.Text==Properties.Resources.NameNoLabel)
			{
				Setting.LabelPointFlag=2;
			}
		}

		/// <summary>
		/// Same text-to-flag mapping for volume labels: NameOriginalLocation → 0, NameGridLocation
		/// → 1. Other text leaves LabelVolumeFlag unchanged.
		/// </summary>
		private void VolumeLocationComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(VolumeLocationComboBox.Text==Properties.Resources.NameOriginalLocation)
			{
				Setting.LabelVolumeFlag=0;
			}
			if(VolumeLocationComboBox.Text==Properties.Resources.NameGridLocation)
			{
				Setting.LabelVolumeFlag=1;
			}
		}

		/// <summary>
		/// Mirrors the check state into Setting. It also fires when the constructor or
		/// SetDefaultValue sets Checked to a different value.
		/// </summary>
		private void VolumeTextBoundaryCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			if(VolumeTextBoundaryCheckBox.Checked)
			{
				Setting.DrawVolumeTxtFrame=true;
			}
			else
			{
				Setting.DrawVolumeTxtFrame=false;
			}
		}
		
		/// <summary>
		/// Accepts a trailing foot mark: TrimEnd removes all trailing apostrophes, so "25'" parses
		/// to 25. Unlike the height boxes, it parses on every focus loss, not only after edits. On
		/// failure the text is rebuilt from the shared setting (not Setting) with
		/// Utilities.RoundVal, using the drawing's coordinate precision and rounding plus a foot
		/// mark, and Setting keeps its value.
		/// </summary>
		private void DimensionExtensionLineLengthTextBox_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			double length;
			
			try
			{
				length = Convert.ToDouble(DimensionExtensionLineLengthTextBox.Text.TrimEnd(new char[]{'\''}));
			}
			catch(System.SystemException)
			{
				EWPApplication.MessageBox(Properties.Resources.ErrorInvalidValue);
				DimensionExtensionLineLengthTextBox.Text = Utilities.RoundVal(Utilities.EarthWorkSetting.StatAxisLength, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Precision.Value, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Rounding.Value)+"'";
				return;
			}
			Setting.StatAxisLength=length;
		}

		/// <summary>
		/// Same parsing and revert rules as the extension-line length box, applied to
		/// StatAxisSpace.
		/// </summary>
		private void BetweenDimensionAndGridLineTextBox_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			double space;
			try
			{
				space = Convert.ToDouble(BetweenDimensionAndGridLineTextBox.Text.TrimEnd(new char[]{'\''}));
			}
			catch(System.SystemException)
			{
				EWPApplication.MessageBox(Properties.Resources.ErrorInvalidValue);
				BetweenDimensionAndGridLineTextBox.Text = Utilities.RoundVal(Utilities.EarthWorkSetting.StatAxisSpace, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Precision.Value, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Rounding.Value)+"'";
				return;
			}
			Setting.StatAxisSpace=space;
		}

		/// <summary>
		/// Same parsing and revert rules again, applied to StatTableSpace.
		/// </summary>
		private void BetweenTableAndGridLineTextBox_Validating(object sender, System.ComponentModel.CancelEventArgs e)
		{
			double space;
			try
			{
				space = Convert.ToDouble(BetweenTableAndGridLineTextBox.Text.TrimEnd(new char[]{'\''}));
			}
			catch(System.SystemException)
			{
				EWPApplication.MessageBox(Properties.Resources.ErrorInvalidValue);
				BetweenTableAndGridLineTextBox.Text = Utilities.RoundVal(Utilities.EarthWorkSetting.StatTableSpace, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Precision.Value, EWPApplication.AeccXDocument.Settings.GeneralSettings.AmbientSettings.CoordinateSettings.Rounding.Value)+"'";
				return;
			}
			Setting.StatTableSpace=space;
		}
		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Contained components are released only for an explicit Dispose, not from the
			// finalizer. components may be null, hence the check.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Creates the fixed controls and applies localized text and geometry from the form's
		/// resources. It wires the handlers for the group-box controls and the OK, Cancel and Set
		/// Default buttons. It also creates DisplaySettingsListView with its six columns in the
		/// order the constructor's column indices assume.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DisplaySettingsUI));
			VolumeTextBoundaryCheckBox = new System.Windows.Forms.CheckBox();
			groupBox1 = new System.Windows.Forms.GroupBox();
			VolumeLocationComboBox = new System.Windows.Forms.ComboBox();
			PointLocationComboBox = new System.Windows.Forms.ComboBox();
			label2 = new System.Windows.Forms.Label();
			label1 = new System.Windows.Forms.Label();
			groupBox2 = new System.Windows.Forms.GroupBox();
			DimensionExtensionLineLengthTextBox = new System.Windows.Forms.TextBox();
			BetweenTableAndGridLineTextBox = new System.Windows.Forms.TextBox();
			BetweenDimensionAndGridLineTextBox = new System.Windows.Forms.TextBox();
			label5 = new System.Windows.Forms.Label();
			label4 = new System.Windows.Forms.Label();
			label3 = new System.Windows.Forms.Label();
			SetDefaultButton = new System.Windows.Forms.Button();
			OKButton = new System.Windows.Forms.Button();
			Cancel_Button = new System.Windows.Forms.Button();
			Component = new System.Windows.Forms.ColumnHeader();
			Layer = new System.Windows.Forms.ColumnHeader();
			TextColor = new System.Windows.Forms.ColumnHeader();
			TextHeight = new System.Windows.Forms.ColumnHeader();
			colLocation = new System.Windows.Forms.ColumnHeader();
			Style = new System.Windows.Forms.ColumnHeader();
			groupBox1.SuspendLayout();
			groupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// VolumeTextBoundaryCheckBox
			// 
			resources.ApplyResources(VolumeTextBoundaryCheckBox, "VolumeTextBoundaryCheckBox");
			VolumeTextBoundaryCheckBox.Checked = true;
			VolumeTextBoundaryCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
			VolumeTextBoundaryCheckBox.Name = "VolumeTextBoundaryCheckBox";
			VolumeTextBoundaryCheckBox.UseVisualStyleBackColor = true;
			VolumeTextBoundaryCheckBox.CheckedChanged += new System.EventHandler(VolumeTextBoundaryCheckBox_CheckedChanged);
			// 
			// groupBox1
			// 
			groupBox1.Controls.Add(VolumeLocationComboBox);
			groupBox1.Controls.Add(PointLocationComboBox);
			groupBox1.Controls.Add(label2);
			groupBox1.Controls.Add(label1);
			resources.ApplyResources(groupBox1, "groupBox1");
			groupBox1.Name = "groupBox1";
			groupBox1.TabStop = false;
			// 
			// VolumeLocationComboBox
			// 
			VolumeLocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			VolumeLocationComboBox.FormattingEnabled = true;
			resources.ApplyResources(VolumeLocationComboBox, "VolumeLocationComboBox");
			VolumeLocationComboBox.Name = "VolumeLocationComboBox";
			VolumeLocationComboBox.SelectedIndexChanged += new System.EventHandler(VolumeLocationComboBox_SelectedIndexChanged);
			// 
			// PointLocationComboBox
			// 
			PointLocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			PointLocationComboBox.FormattingEnabled = true;
			resources.ApplyResources(PointLocationComboBox, "PointLocationComboBox");
			PointLocationComboBox.Name = "PointLocationComboBox";
			PointLocationComboBox.SelectedIndexChanged += new System.EventHandler(PointLocationComboBox_SelectedIndexChanged);
			// 
			// label2
			// 
			resources.ApplyResources(label2, "label2");
			label2.Name = "label2";
			// 
			// label1
			// 
			resources.ApplyResources(label1, "label1");
			label1.Name = "label1";
			// 
			// groupBox2
			// 
			groupBox2.Controls.Add(DimensionExtensionLineLengthTextBox);
			groupBox2.Controls.Add(BetweenTableAndGridLineTextBox);
			groupBox2.Controls.Add(BetweenDimensionAndGridLineTextBox);
			groupBox2.Controls.Add(label5);
			groupBox2.Controls.Add(label4);
			groupBox2.Controls.Add(label3);
			resources.ApplyResources(groupBox2, "groupBox2");
			groupBox2.Name = "groupBox2";
			groupBox2.TabStop = false;
			// 
			// DimensionExtensionLineLengthTextBox
			// 
			resources.ApplyResources(DimensionExtensionLineLengthTextBox, "DimensionExtensionLineLengthTextBox");
			DimensionExtensionLineLengthTextBox.Name = "DimensionExtensionLineLengthTextBox";
			DimensionExtensionLineLengthTextBox.Validating += new System.ComponentModel.CancelEventHandler(DimensionExtensionLineLengthTextBox_Validating);
			// 
			// BetweenTableAndGridLineTextBox
			// 
			resources.ApplyResources(BetweenTableAndGridLineTextBox, "BetweenTableAndGridLineTextBox");
			BetweenTableAndGridLineTextBox.Name = "BetweenTableAndGridLineTextBox";
			BetweenTableAndGridLineTextBox.Validating += new System.ComponentModel.CancelEventHandler(BetweenTableAndGridLineTextBox_Validating);
			// 
			// BetweenDimensionAndGridLineTextBox
			// 
			resources.ApplyResources(BetweenDimensionAndGridLineTextBox, "BetweenDimensionAndGridLineTextBox");
			BetweenDimensionAndGridLineTextBox.Name = "BetweenDimensionAndGridLineTextBox";
			BetweenDimensionAndGridLineTextBox.Validating += new System.ComponentModel.CancelEventHandler(BetweenDimensionAndGridLineTextBox_Validating);
			// 
			// label5
			// 
			resources.ApplyResources(label5, "label5");
			label5.Name = "label5";
			// 
			// label4
			// 
			resources.ApplyResources(label4, "label4");
			label4.Name = "label4";
			// 
			// label3
			// 
			resources.ApplyResources(label3, "label3");
			label3.Name = "label3";
			// 
			// SetDefaultButton
			// 
			resources.ApplyResources(SetDefaultButton, "SetDefaultButton");
			SetDefaultButton.Name = "SetDefaultButton";
			SetDefaultButton.UseVisualStyleBackColor = true;
			SetDefaultButton.Click += new System.EventHandler(SetDefaultButton_Click);
			// 
			// OKButton
			// 
			resources.ApplyResources(OKButton, "OKButton");
			OKButton.Name = "OKButton";
			OKButton.UseVisualStyleBackColor = true;
			OKButton.Click += new System.EventHandler(OKButton_Click);
			// 
			// Cancel_Button
			// 
			resources.ApplyResources(Cancel_Button, "Cancel_Button");
			Cancel_Button.Name = "Cancel_Button";
			Cancel_Button.UseVisualStyleBackColor = true;
			Cancel_Button.Click += new System.EventHandler(Cancel_Button_Click);
			// 
			// DisplaySettingsListView
			// 
			DisplaySettingsListView = new AeccEarthWorkPlan.ListViewEx();
			DisplaySettingsListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																						  Component,
																						  Layer,
																						  TextColor,
																						  TextHeight,
																						  colLocation,
																						  Style});
			resources.ApplyResources(DisplaySettingsListView, "DisplaySettingsListView");
			DisplaySettingsListView.GridLines = true;
			DisplaySettingsListView.Name = "DisplaySettingsListView";
			DisplaySettingsListView.TileSize = new System.Drawing.Size(1, 1);
			DisplaySettingsListView.UseCompatibleStateImageBehavior = false;
			DisplaySettingsListView.View = System.Windows.Forms.View.Details;
			// 
			// Component
			// 
			resources.ApplyResources(Component, "Component");
			// 
			// Layer
			// 
			resources.ApplyResources(Layer, "Layer");
			// 
			// TextColor
			// 
			resources.ApplyResources(TextColor, "TextColor");
			// 
			// TextHeight
			// 
			resources.ApplyResources(TextHeight, "TextHeight");
			// 
			// colLocation
			// 
			resources.ApplyResources(colLocation, "colLocation");
			// 
			// Style
			// 
			resources.ApplyResources(Style, "Style");
			// 
			// DisplaySettingsUI
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(Cancel_Button);
			this.Controls.Add(OKButton);
			this.Controls.Add(SetDefaultButton);
			this.Controls.Add(groupBox2);
			this.Controls.Add(groupBox1);
			this.Controls.Add(VolumeTextBoundaryCheckBox);
			this.Controls.Add(DisplaySettingsListView);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DisplaySettingsUI";
			this.ShowInTaskbar = false;
			groupBox1.ResumeLayout(false);
			groupBox1.PerformLayout();
			groupBox2.ResumeLayout(false);
			groupBox2.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion

		#region class variable

		/// <summary>
		/// b9–b16 are the colour buttons of rows 0–7 in column 2, b17 is the line-type button and
		/// b18–b23 are the disabled filler buttons. Field initializers run before the constructor
		/// body, so AddButton finds them already created.
		/// </summary>
		private System.Windows.Forms.Button b9=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b10=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b11=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b12=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b13=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b14=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b15=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b16=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b17=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b18=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b19=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b20=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b21=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b22=new System.Windows.Forms.Button();
		private System.Windows.Forms.Button b23=new System.Windows.Forms.Button();
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox VolumeLocationComboBox;
		private System.Windows.Forms.ComboBox PointLocationComboBox;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.CheckBox VolumeTextBoundaryCheckBox;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox DimensionExtensionLineLengthTextBox;
		private System.Windows.Forms.TextBox BetweenTableAndGridLineTextBox;
		private System.Windows.Forms.TextBox BetweenDimensionAndGridLineTextBox;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Button SetDefaultButton;
		private System.Windows.Forms.Button OKButton;
		private System.Windows.Forms.Button Cancel_Button;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// tb1–tb7 edit the text heights of rows 0–6.
		/// </summary>
		private System.Windows.Forms.TextBox tb1=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb2=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb3=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb4=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb5=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb6=new System.Windows.Forms.TextBox();
		private System.Windows.Forms.TextBox tb7=new System.Windows.Forms.TextBox();
		/// <summary>
		/// cb1–cb3 choose label location for rows 0–2, cb4–cb8 the text styles of rows 0–4, cb9 the
		/// dimension style of row 5 and cb10 the table style of row 6.
		/// </summary>
		private System.Windows.Forms.ComboBox cb1=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb2=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb3=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb4=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb5=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb6=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb7=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb8=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb9=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb10=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ColumnHeader Component;
		private System.Windows.Forms.ColumnHeader Layer;
		private System.Windows.Forms.ColumnHeader TextColor;
		private System.Windows.Forms.ColumnHeader TextHeight;
		private System.Windows.Forms.ColumnHeader colLocation;
		private System.Windows.Forms.ColumnHeader Style;
		/// <summary>
		/// Created in InitializeComponent; every embedded control is attached to it by column and
		/// row through AddEmbeddedControl.
		/// </summary>
		internal ListViewEx DisplaySettingsListView;
		/// <summary>
		/// Colour shared by the constructor, GetDefaultColor, AddButton and b_Click: whatever
		/// builds or repaints a column-2 button sets it first.
		/// </summary>
		private Autodesk.AutoCAD.Colors.Color current_color=new Autodesk.AutoCAD.Colors.Color();

		/// <summary>
		/// Working copy that all handlers edit; it reaches Utilities.EarthWorkSetting only in
		/// OKButton_Click.
		/// </summary>
		private EO_Setting Setting=new EO_Setting();
		/// <summary>
		/// cb11–cb18 are the layer combos of rows 0–7 in column 1.
		/// </summary>
		private System.Windows.Forms.ComboBox cb11=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb12=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb13=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb14=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb15=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb16=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb17=new System.Windows.Forms.ComboBox();
		private System.Windows.Forms.ComboBox cb18=new System.Windows.Forms.ComboBox();
		/// <summary>
		/// The order defines the stored location index: 0 NameLowerLeft, 1 NameTopLeft, 2
		/// NameLowerRight, 3 NameTopRight.
		/// </summary>
		private string[] location_string=new string[]{Properties.Resources.NameLowerLeft,Properties.Resources.NameTopLeft,
						 Properties.Resources.NameLowerRight,Properties.Resources.NameTopRight};
		#endregion
	}
}
