using System;
using System.Collections;
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AECC.Interop.Land;

namespace AeccEarthWorkPlan
{
    /// <summary>
    /// The earthwork plan dialog: the two surfaces, the grid origin and optional boundary, the grid
    /// settings, and Create, which draws the plan (EarthWorkConstructionPlanUI.cs and .2 to .6).
    /// </summary>
    public partial class EarthWorkConstructionPlanUI : System.Windows.Forms.Form
    {
        private AcadApplication AcadApp;
        private string HelpId = "EarthWorkConstructionPlan";
        private ButtonStatus m_buttonclick = ButtonStatus.None;
        private bool m_undoEnabled;

        // All surfaces of the drawing, and the TIN surfaces offered in the surface lists.
        private AeccSurfaces g_oAllSurfs;
        private ArrayList SurfaceArray = new ArrayList();

        // Grid origin, and the closed boundary polyline (null: the plan covers the whole surface).
        private double m_nGridOriX;
        private double m_nGridOriY;
        private AcadLWPolyline m_PlContour;

        // The grid settings as the dialog shows them.
        private double rotation_angle_value;
        private double angle_between_grid_lines_value = Math.PI / 2;
        private string horizontal_interval = "";
        private string vertical_interval = "";
        private string method = "";
        private bool statistical_table;
        private bool distance_lable;
        private bool grid_line = true;

        /// <summary>
        /// nLoadDrawing 0 builds the dialog without reading the drawing (RemoveDialog uses it only
        /// for its delete methods); any other value fills the lists from the drawing and the settings.
        /// </summary>
        public EarthWorkConstructionPlanUI(int nLoadDrawing)
        {
            InitializeComponent();
            if (nLoadDrawing != 0)
            {
                LoadSurfaces();
                LoadSettings();
            }
        }

        private void LoadSurfaces()
        {
            g_oAllSurfs = EWPApplication.AeccXDocument.Surfaces;
            foreach (AeccSurface oSurface in g_oAllSurfs)
            {
                if (oSurface.Type == AeccSurfaceType.aeccSurfaceTypeTin)
                {
                    SurfaceArray.Add(oSurface);
                    ExistingSurfaceComboBox.Items.Add(oSurface.Name);
                    FinishedSurfaceComboBox.Items.Add(oSurface.Name);
                }
            }
            if (SurfaceArray.Count == 0)
            {
                EWPApplication.MessageBox(Properties.Resources.ErrorNoTinSurface);
            }
            else if (SurfaceArray.Count == 1)
            {
                EWPApplication.MessageBox(Properties.Resources.ErrorOnlyOneTinSurface);
            }
            if (SurfaceArray.Count > 0)
            {
                ExistingSurfaceComboBox.SelectedIndex = 0;
                FinishedSurfaceComboBox.SelectedIndex = SurfaceArray.Count > 1 ? 1 : 0;
            }
            CreateButton.Enabled = SurfaceArray.Count > 1;
        }

        private void LoadSettings()
        {
            EO_Setting oSetting = Utilities.EarthWorkSetting;
            RotationAngleTextBox.Text = Properties.Resources.str_EarthWorkConstructionPlanUI_ZeroDMS;
            AngleBetweenGridLinesTextBox.Text = Properties.Resources.str_EarthWorkConstructionPlanUI_RightAngleDMS;
            HorizontalIntervalTextBox.Text = oSetting.XSpace.ToString();
            VerticalIntervalTextBox.Text = oSetting.YSpace.ToString();
            MethodComboBox.SelectedIndex = oSetting.AccurateCalculate ? 2 : (oSetting.NearArithmeticFlag == 0 ? 0 : 1);
            StatisticalTableCheckBox.Checked = oSetting.DrawHorVerStatTable;
            DistanceLabelCheckBox.Checked = oSetting.DrawStatGridSpace;
            GridLineCheckBox.Checked = true;
            ReadPlanValues(this, EventArgs.Empty);
            RotationAngleTextBox.TextChanged += AngleTextBox_TextChanged;
            AngleBetweenGridLinesTextBox.TextChanged += AngleTextBox_TextChanged;
            foreach (Control oControl in new Control[] { HorizontalIntervalTextBox, VerticalIntervalTextBox, GridPointXTextBox, GridPointYTextBox })
            {
                oControl.TextChanged += ReadPlanValues;
            }
            MethodComboBox.SelectedIndexChanged += ReadPlanValues;
            StatisticalTableCheckBox.CheckedChanged += ReadPlanValues;
            DistanceLabelCheckBox.CheckedChanged += ReadPlanValues;
            GridLineCheckBox.CheckedChanged += ReadPlanValues;
        }

        /// <summary>Copies what the controls show into the values Create reads.</summary>
        private void ReadPlanValues(object sender, EventArgs e)
        {
            horizontal_interval = HorizontalIntervalTextBox.Text;
            vertical_interval = VerticalIntervalTextBox.Text;
            method = MethodComboBox.Text;
            // The cuboid method is the four-prism formula (flag 0); the triangular one keeps a
            // three-prism flag (1 to 3), 3 when none was set.
            if (MethodComboBox.SelectedIndex == 0)
            {
                Utilities.EarthWorkSetting.NearArithmeticFlag = 0;
            }
            else if (MethodComboBox.SelectedIndex == 1 && Utilities.EarthWorkSetting.NearArithmeticFlag == 0)
            {
                Utilities.EarthWorkSetting.NearArithmeticFlag = 3;
            }
            statistical_table = StatisticalTableCheckBox.Checked;
            distance_lable = DistanceLabelCheckBox.Checked;
            grid_line = GridLineCheckBox.Checked;
            double nValue;
            if (double.TryParse(GridPointXTextBox.Text.TrimEnd('\''), out nValue))
            {
                m_nGridOriX = nValue;
            }
            if (double.TryParse(GridPointYTextBox.Text.TrimEnd('\''), out nValue))
            {
                m_nGridOriY = nValue;
            }
        }

        /// <summary>
        /// An angle is read when its text is edited (shown in degrees, minutes and seconds); until
        /// then the grid keeps no rotation and perpendicular lines.
        /// </summary>
        private void AngleTextBox_TextChanged(object sender, EventArgs e)
        {
            double nAngle = Utilities.StringToAngle2(((TextBox)sender).Text);
            if (nAngle == Utilities.ERROR)
            {
                return;
            }
            if (sender == RotationAngleTextBox)
            {
                rotation_angle_value = nAngle;
            }
            else
            {
                angle_between_grid_lines_value = nAngle;
            }
        }

        private void PickGridPointButton_Click(object sender, EventArgs e)
        {
            Autodesk.AutoCAD.Geometry.Point3d oPoint;
            if (Lib.PromptInput.GetPoint(Properties.Resources.PromptPickGridPoint, out oPoint) == PromptStatus.OK)
            {
                GridPointXTextBox.Text = oPoint.X.ToString();
                GridPointYTextBox.Text = oPoint.Y.ToString();
            }
        }

        /// <summary>Picks a surface in the drawing and shows it in the list beside the button.</summary>
        private void PickSurfaceButton_Click(object sender, EventArgs e)
        {
            Autodesk.AutoCAD.DatabaseServices.ObjectId oSurfaceId;
            if (Lib.PromptEntity.GetSurface(out oSurfaceId) != PromptStatus.OK)
            {
                return;
            }
            string sName;
            using (EWPSurfaceReader oReader = new EWPSurfaceReader(oSurfaceId))
            {
                sName = oReader.DbObject.Name;
            }
            ComboBox oComboBox = sender == PickExistingSurfaceButton ? ExistingSurfaceComboBox : FinishedSurfaceComboBox;
            if (oComboBox.Items.Contains(sName))
            {
                oComboBox.SelectedItem = sName;
            }
        }

        private void PickBoundaryButton_Click(object sender, EventArgs e)
        {
            PromptEntityOptions oOptions = new PromptEntityOptions("\n" + Properties.Resources.PromptPickPolyLine);
            oOptions.SetRejectMessage("\n" + Properties.Resources.PromptPickPolyLine);
            oOptions.AddAllowedClass(typeof(Autodesk.AutoCAD.DatabaseServices.Polyline), true);
            PromptEntityResult oResult = EWPApplication.ActiveAcadEditor.GetEntity(oOptions);
            m_PlContour = null;
            if (oResult.Status == PromptStatus.OK)
            {
                m_PlContour = EWPApplication.AcadXApplication.ActiveDocument.HandleToObject(oResult.ObjectId.Handle.ToString()) as AcadLWPolyline;
            }
            BoundaryLabel.Text = m_PlContour == null ? "" : m_PlContour.Handle;
        }

        private void DisplaySettingsButton_Click(object sender, EventArgs e)
        {
            using (DisplaySettingsUI oDialog = new DisplaySettingsUI())
            {
                oDialog.ShowDialog(this);
            }
        }
    }
}
