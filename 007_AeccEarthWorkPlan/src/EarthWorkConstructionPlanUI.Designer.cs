namespace AeccEarthWorkPlan
{
    partial class EarthWorkConstructionPlanUI
    {
        private System.ComponentModel.IContainer components = null;

        private void InitializeComponent()
        {
            this.ExistingSurfaceLabel = new System.Windows.Forms.Label();
            this.ExistingSurfaceComboBox = new System.Windows.Forms.ComboBox();
            this.FinishedSurfaceLabel = new System.Windows.Forms.Label();
            this.FinishedSurfaceComboBox = new System.Windows.Forms.ComboBox();
            this.PickExistingSurfaceButton = new System.Windows.Forms.Button();
            this.PickFinishedSurfaceButton = new System.Windows.Forms.Button();
            this.GridPointGroupBox = new System.Windows.Forms.GroupBox();
            this.GridPointXLabel = new System.Windows.Forms.Label();
            this.GridPointXTextBox = new System.Windows.Forms.TextBox();
            this.GridPointYLabel = new System.Windows.Forms.Label();
            this.GridPointYTextBox = new System.Windows.Forms.TextBox();
            this.PickGridPointButton = new System.Windows.Forms.Button();
            this.PickBoundaryButton = new System.Windows.Forms.Button();
            this.BoundaryLabel = new System.Windows.Forms.Label();
            this.SettingsGroupBox = new System.Windows.Forms.GroupBox();
            this.RotationAngleLabel = new System.Windows.Forms.Label();
            this.RotationAngleTextBox = new System.Windows.Forms.TextBox();
            this.AngleBetweenGridLinesLabel = new System.Windows.Forms.Label();
            this.AngleBetweenGridLinesTextBox = new System.Windows.Forms.TextBox();
            this.HorizontalIntervalLabel = new System.Windows.Forms.Label();
            this.HorizontalIntervalTextBox = new System.Windows.Forms.TextBox();
            this.VerticalIntervalLabel = new System.Windows.Forms.Label();
            this.VerticalIntervalTextBox = new System.Windows.Forms.TextBox();
            this.MethodLabel = new System.Windows.Forms.Label();
            this.MethodComboBox = new System.Windows.Forms.ComboBox();
            this.StatisticalTableCheckBox = new System.Windows.Forms.CheckBox();
            this.DistanceLabelCheckBox = new System.Windows.Forms.CheckBox();
            this.GridLineCheckBox = new System.Windows.Forms.CheckBox();
            this.DisplaySettingsButton = new System.Windows.Forms.Button();
            this.CreatingPlanGroupBox = new System.Windows.Forms.GroupBox();
            this.CreatingPlanProgressBar = new System.Windows.Forms.ProgressBar();
            this.CreateButton = new System.Windows.Forms.Button();
            this.Cancel_Button = new System.Windows.Forms.Button();
            this.Help_Button = new System.Windows.Forms.Button();
            this.GridPointGroupBox.SuspendLayout();
            this.SettingsGroupBox.SuspendLayout();
            this.CreatingPlanGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // surfaces
            // 
            this.ExistingSurfaceLabel.Location = new System.Drawing.Point(12, 15);
            this.ExistingSurfaceLabel.Size = new System.Drawing.Size(150, 20);
            this.ExistingSurfaceLabel.Name = "ExistingSurfaceLabel";
            this.ExistingSurfaceLabel.Text = Properties.Resources.NameTheExistingSurface;
            this.ExistingSurfaceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ExistingSurfaceComboBox.Location = new System.Drawing.Point(170, 12);
            this.ExistingSurfaceComboBox.Size = new System.Drawing.Size(186, 21);
            this.ExistingSurfaceComboBox.Name = "ExistingSurfaceComboBox";
            this.FinishedSurfaceLabel.Location = new System.Drawing.Point(12, 42);
            this.FinishedSurfaceLabel.Size = new System.Drawing.Size(150, 20);
            this.FinishedSurfaceLabel.Name = "FinishedSurfaceLabel";
            this.FinishedSurfaceLabel.Text = Properties.Resources.NameTheFinishedSurface;
            this.FinishedSurfaceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.FinishedSurfaceComboBox.Location = new System.Drawing.Point(170, 39);
            this.FinishedSurfaceComboBox.Size = new System.Drawing.Size(186, 21);
            this.FinishedSurfaceComboBox.Name = "FinishedSurfaceComboBox";
            this.PickExistingSurfaceButton.Image = Properties.Resources.AeccBasePickPopup;
            this.PickExistingSurfaceButton.Location = new System.Drawing.Point(364, 10);
            this.PickExistingSurfaceButton.Size = new System.Drawing.Size(26, 24);
            this.PickExistingSurfaceButton.Name = "PickExistingSurfaceButton";
            this.PickExistingSurfaceButton.Click += new System.EventHandler(this.PickSurfaceButton_Click);
            this.PickFinishedSurfaceButton.Image = Properties.Resources.AeccBasePickPopup;
            this.PickFinishedSurfaceButton.Location = new System.Drawing.Point(364, 37);
            this.PickFinishedSurfaceButton.Size = new System.Drawing.Size(26, 24);
            this.PickFinishedSurfaceButton.Name = "PickFinishedSurfaceButton";
            this.PickFinishedSurfaceButton.Click += new System.EventHandler(this.PickSurfaceButton_Click);
            // 
            // GridPointGroupBox
            // 
            this.GridPointGroupBox.Controls.Add(this.GridPointXLabel);
            this.GridPointGroupBox.Controls.Add(this.GridPointXTextBox);
            this.GridPointGroupBox.Controls.Add(this.GridPointYLabel);
            this.GridPointGroupBox.Controls.Add(this.GridPointYTextBox);
            this.GridPointGroupBox.Controls.Add(this.PickGridPointButton);
            this.GridPointGroupBox.Controls.Add(this.PickBoundaryButton);
            this.GridPointGroupBox.Controls.Add(this.BoundaryLabel);
            this.GridPointGroupBox.Location = new System.Drawing.Point(12, 68);
            this.GridPointGroupBox.Size = new System.Drawing.Size(378, 80);
            this.GridPointGroupBox.Name = "GridPointGroupBox";
            this.GridPointGroupBox.Text = Properties.Resources.NameDimension;
            this.GridPointXLabel.Location = new System.Drawing.Point(8, 22);
            this.GridPointXLabel.Size = new System.Drawing.Size(20, 20);
            this.GridPointXLabel.Name = "GridPointXLabel";
            this.GridPointXLabel.Text = "X:";
            this.GridPointXTextBox.Location = new System.Drawing.Point(30, 19);
            this.GridPointXTextBox.Size = new System.Drawing.Size(120, 20);
            this.GridPointXTextBox.Name = "GridPointXTextBox";
            this.GridPointXTextBox.Text = "0";
            this.GridPointYLabel.Location = new System.Drawing.Point(160, 22);
            this.GridPointYLabel.Size = new System.Drawing.Size(20, 20);
            this.GridPointYLabel.Name = "GridPointYLabel";
            this.GridPointYLabel.Text = "Y:";
            this.GridPointYTextBox.Location = new System.Drawing.Point(182, 19);
            this.GridPointYTextBox.Size = new System.Drawing.Size(120, 20);
            this.GridPointYTextBox.Name = "GridPointYTextBox";
            this.GridPointYTextBox.Text = "0";
            this.PickGridPointButton.Image = Properties.Resources.AeccBasePickPopup;
            this.PickGridPointButton.Location = new System.Drawing.Point(310, 17);
            this.PickGridPointButton.Size = new System.Drawing.Size(26, 24);
            this.PickGridPointButton.Name = "PickGridPointButton";
            this.PickGridPointButton.Click += new System.EventHandler(this.PickGridPointButton_Click);
            this.PickBoundaryButton.Location = new System.Drawing.Point(8, 48);
            this.PickBoundaryButton.Size = new System.Drawing.Size(120, 24);
            this.PickBoundaryButton.Name = "PickBoundaryButton";
            this.PickBoundaryButton.Text = "Boundary...";
            this.PickBoundaryButton.Click += new System.EventHandler(this.PickBoundaryButton_Click);
            this.BoundaryLabel.Location = new System.Drawing.Point(136, 52);
            this.BoundaryLabel.Size = new System.Drawing.Size(230, 20);
            this.BoundaryLabel.Name = "BoundaryLabel";
            this.BoundaryLabel.Text = "";
            // 
            // SettingsGroupBox
            // 
            this.SettingsGroupBox.Controls.Add(this.RotationAngleLabel);
            this.SettingsGroupBox.Controls.Add(this.RotationAngleTextBox);
            this.SettingsGroupBox.Controls.Add(this.AngleBetweenGridLinesLabel);
            this.SettingsGroupBox.Controls.Add(this.AngleBetweenGridLinesTextBox);
            this.SettingsGroupBox.Controls.Add(this.HorizontalIntervalLabel);
            this.SettingsGroupBox.Controls.Add(this.HorizontalIntervalTextBox);
            this.SettingsGroupBox.Controls.Add(this.VerticalIntervalLabel);
            this.SettingsGroupBox.Controls.Add(this.VerticalIntervalTextBox);
            this.SettingsGroupBox.Controls.Add(this.MethodLabel);
            this.SettingsGroupBox.Controls.Add(this.MethodComboBox);
            this.SettingsGroupBox.Controls.Add(this.StatisticalTableCheckBox);
            this.SettingsGroupBox.Controls.Add(this.DistanceLabelCheckBox);
            this.SettingsGroupBox.Controls.Add(this.GridLineCheckBox);
            this.SettingsGroupBox.Controls.Add(this.DisplaySettingsButton);
            this.SettingsGroupBox.Location = new System.Drawing.Point(12, 154);
            this.SettingsGroupBox.Size = new System.Drawing.Size(378, 230);
            this.SettingsGroupBox.Name = "SettingsGroupBox";
            this.SettingsGroupBox.Text = Properties.Resources.NameSettings;
            this.RotationAngleLabel.Location = new System.Drawing.Point(8, 22);
            this.RotationAngleLabel.Size = new System.Drawing.Size(170, 20);
            this.RotationAngleLabel.Name = "RotationAngleLabel";
            this.RotationAngleLabel.Text = Properties.Resources.NameRotationAngle;
            this.RotationAngleTextBox.Location = new System.Drawing.Point(186, 19);
            this.RotationAngleTextBox.Size = new System.Drawing.Size(180, 20);
            this.RotationAngleTextBox.Name = "RotationAngleTextBox";
            this.AngleBetweenGridLinesLabel.Location = new System.Drawing.Point(8, 48);
            this.AngleBetweenGridLinesLabel.Size = new System.Drawing.Size(170, 20);
            this.AngleBetweenGridLinesLabel.Name = "AngleBetweenGridLinesLabel";
            this.AngleBetweenGridLinesLabel.Text = Properties.Resources.NameAngleBetweenGridLines;
            this.AngleBetweenGridLinesTextBox.Location = new System.Drawing.Point(186, 45);
            this.AngleBetweenGridLinesTextBox.Size = new System.Drawing.Size(180, 20);
            this.AngleBetweenGridLinesTextBox.Name = "AngleBetweenGridLinesTextBox";
            this.HorizontalIntervalLabel.Location = new System.Drawing.Point(8, 74);
            this.HorizontalIntervalLabel.Size = new System.Drawing.Size(170, 20);
            this.HorizontalIntervalLabel.Name = "HorizontalIntervalLabel";
            this.HorizontalIntervalLabel.Text = Properties.Resources.NameHorizontalInterval;
            this.HorizontalIntervalTextBox.Location = new System.Drawing.Point(186, 71);
            this.HorizontalIntervalTextBox.Size = new System.Drawing.Size(180, 20);
            this.HorizontalIntervalTextBox.Name = "HorizontalIntervalTextBox";
            this.VerticalIntervalLabel.Location = new System.Drawing.Point(8, 100);
            this.VerticalIntervalLabel.Size = new System.Drawing.Size(170, 20);
            this.VerticalIntervalLabel.Name = "VerticalIntervalLabel";
            this.VerticalIntervalLabel.Text = Properties.Resources.NameVerticalInterval;
            this.VerticalIntervalTextBox.Location = new System.Drawing.Point(186, 97);
            this.VerticalIntervalTextBox.Size = new System.Drawing.Size(180, 20);
            this.VerticalIntervalTextBox.Name = "VerticalIntervalTextBox";
            this.MethodLabel.Location = new System.Drawing.Point(8, 126);
            this.MethodLabel.Size = new System.Drawing.Size(170, 20);
            this.MethodLabel.Name = "MethodLabel";
            this.MethodLabel.Text = Properties.Resources.NameMethod;
            this.MethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.MethodComboBox.Location = new System.Drawing.Point(186, 123);
            this.MethodComboBox.Size = new System.Drawing.Size(180, 21);
            this.MethodComboBox.Name = "MethodComboBox";
            this.MethodComboBox.Items.AddRange(new object[] { Properties.Resources.NameCuboidPrismMethod, Properties.Resources.NameTriangularPrismMethod, Properties.Resources.NameAccuracyMethod });
            this.StatisticalTableCheckBox.Location = new System.Drawing.Point(8, 150);
            this.StatisticalTableCheckBox.Size = new System.Drawing.Size(180, 20);
            this.StatisticalTableCheckBox.Name = "StatisticalTableCheckBox";
            this.StatisticalTableCheckBox.Text = Properties.Resources.NameStatisticalTable;
            this.DistanceLabelCheckBox.Location = new System.Drawing.Point(186, 150);
            this.DistanceLabelCheckBox.Size = new System.Drawing.Size(180, 20);
            this.DistanceLabelCheckBox.Name = "DistanceLabelCheckBox";
            this.DistanceLabelCheckBox.Text = Properties.Resources.NameDistanceLabel;
            this.GridLineCheckBox.Location = new System.Drawing.Point(8, 174);
            this.GridLineCheckBox.Size = new System.Drawing.Size(180, 20);
            this.GridLineCheckBox.Name = "GridLineCheckBox";
            this.GridLineCheckBox.Text = Properties.Resources.NameGridLine;
            this.DisplaySettingsButton.Location = new System.Drawing.Point(8, 198);
            this.DisplaySettingsButton.Size = new System.Drawing.Size(180, 24);
            this.DisplaySettingsButton.Name = "DisplaySettingsButton";
            this.DisplaySettingsButton.Text = Properties.Resources.NameDisplay;
            this.DisplaySettingsButton.Image = Properties.Resources.IMG_DotDotDot.ToBitmap();
            this.DisplaySettingsButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.DisplaySettingsButton.Click += new System.EventHandler(this.DisplaySettingsButton_Click);
            // 
            // CreatingPlanGroupBox
            // 
            this.CreatingPlanGroupBox.Controls.Add(this.CreatingPlanProgressBar);
            this.CreatingPlanGroupBox.Location = new System.Drawing.Point(12, 390);
            this.CreatingPlanGroupBox.Size = new System.Drawing.Size(378, 48);
            this.CreatingPlanGroupBox.Name = "CreatingPlanGroupBox";
            this.CreatingPlanGroupBox.Visible = false;
            this.CreatingPlanProgressBar.Location = new System.Drawing.Point(8, 18);
            this.CreatingPlanProgressBar.Size = new System.Drawing.Size(360, 20);
            this.CreatingPlanProgressBar.Name = "CreatingPlanProgressBar";
            this.CreatingPlanProgressBar.Visible = false;
            // 
            // buttons
            // 
            this.CreateButton.Location = new System.Drawing.Point(134, 446);
            this.CreateButton.Size = new System.Drawing.Size(80, 24);
            this.CreateButton.Name = "CreateButton";
            this.CreateButton.Text = "Create";
            this.CreateButton.Click += new System.EventHandler(this.CreateButton_Click);
            this.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel_Button.Location = new System.Drawing.Point(222, 446);
            this.Cancel_Button.Size = new System.Drawing.Size(80, 24);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Text = "Cancel";
            this.Help_Button.Location = new System.Drawing.Point(310, 446);
            this.Help_Button.Size = new System.Drawing.Size(80, 24);
            this.Help_Button.Name = "Help_Button";
            this.Help_Button.Text = "Help";
            this.Help_Button.Click += new System.EventHandler(this.Help_Button_Click);
            // 
            // EarthWorkConstructionPlanUI
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.Cancel_Button;
            this.ClientSize = new System.Drawing.Size(402, 482);
            this.Controls.Add(this.ExistingSurfaceLabel);
            this.Controls.Add(this.ExistingSurfaceComboBox);
            this.Controls.Add(this.FinishedSurfaceLabel);
            this.Controls.Add(this.FinishedSurfaceComboBox);
            this.Controls.Add(this.PickExistingSurfaceButton);
            this.Controls.Add(this.PickFinishedSurfaceButton);
            this.Controls.Add(this.GridPointGroupBox);
            this.Controls.Add(this.SettingsGroupBox);
            this.Controls.Add(this.CreatingPlanGroupBox);
            this.Controls.Add(this.CreateButton);
            this.Controls.Add(this.Cancel_Button);
            this.Controls.Add(this.Help_Button);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EarthWorkConstructionPlanUI";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Earthwork Construction Plan";
            this.Load += new System.EventHandler(this.EarthWorkConstructionPlanUI_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.EarthWorkConstructionPlanUI_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.EarthWorkConstructionPlanUI_FormClosed);
            this.GridPointGroupBox.ResumeLayout(false);
            this.GridPointGroupBox.PerformLayout();
            this.SettingsGroupBox.ResumeLayout(false);
            this.SettingsGroupBox.PerformLayout();
            this.CreatingPlanGroupBox.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label ExistingSurfaceLabel;
        private System.Windows.Forms.ComboBox ExistingSurfaceComboBox;
        private System.Windows.Forms.Label FinishedSurfaceLabel;
        private System.Windows.Forms.ComboBox FinishedSurfaceComboBox;
        private System.Windows.Forms.Button PickExistingSurfaceButton;
        private System.Windows.Forms.Button PickFinishedSurfaceButton;
        private System.Windows.Forms.GroupBox GridPointGroupBox;
        private System.Windows.Forms.Label GridPointXLabel;
        private System.Windows.Forms.TextBox GridPointXTextBox;
        private System.Windows.Forms.Label GridPointYLabel;
        private System.Windows.Forms.TextBox GridPointYTextBox;
        private System.Windows.Forms.Button PickGridPointButton;
        private System.Windows.Forms.Button PickBoundaryButton;
        private System.Windows.Forms.Label BoundaryLabel;
        private System.Windows.Forms.GroupBox SettingsGroupBox;
        private System.Windows.Forms.Label RotationAngleLabel;
        private System.Windows.Forms.TextBox RotationAngleTextBox;
        private System.Windows.Forms.Label AngleBetweenGridLinesLabel;
        private System.Windows.Forms.TextBox AngleBetweenGridLinesTextBox;
        private System.Windows.Forms.Label HorizontalIntervalLabel;
        private System.Windows.Forms.TextBox HorizontalIntervalTextBox;
        private System.Windows.Forms.Label VerticalIntervalLabel;
        private System.Windows.Forms.TextBox VerticalIntervalTextBox;
        private System.Windows.Forms.Label MethodLabel;
        private System.Windows.Forms.ComboBox MethodComboBox;
        private System.Windows.Forms.CheckBox StatisticalTableCheckBox;
        private System.Windows.Forms.CheckBox DistanceLabelCheckBox;
        private System.Windows.Forms.CheckBox GridLineCheckBox;
        private System.Windows.Forms.Button DisplaySettingsButton;
        private System.Windows.Forms.GroupBox CreatingPlanGroupBox;
        private System.Windows.Forms.ProgressBar CreatingPlanProgressBar;
        private System.Windows.Forms.Button CreateButton;
        private System.Windows.Forms.Button Cancel_Button;
        private System.Windows.Forms.Button Help_Button;
    }
}
