/*
 * A modal form that collects an export folder and a choice between exporting only the selected
 * resource or whole categories: feature sources, object classes and layers. The caller assigns
 * ExportResource before showing the form, which presets the radio buttons and check boxes from the
 * resource type. The two radio handlers then keep the category check boxes enabled only in
 * all-items mode. Export validates the folder and the category choice and, only when both pass,
 * builds ExportFilter and closes with OK; Cancel clears the filter. After ShowDialog the caller
 * reads ExportPath and ExportFilter, and a null filter means the form did not close through a
 * successful Export.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.IO;

using Autodesk.Map.Catalog.Resource;

namespace Autodesk.Map.Catalog
{
    /// <summary>
    /// Dialog did used to export selected resource
    /// </summary>
    public class ExportResourceDialog : Form
    {
        private Button _btnExport;
        private Button _btnCancel;
        private Button _btnHelp;
        private RadioButton _rbAllItems;
        private CheckBox _cbFeatureSource;
        private CheckBox _cbObjectClass;
        private CheckBox _cbLayer;
        private Label label2;
        private TextBox _txtExportPath;
        private Button _btnBrowse;
        private RadioButton _rbSelectedItem;
        private System.ComponentModel.Container components = null;
        private GroupBox groupBox1;
        /// <summary>
        /// Null until Export passes validation; both Export (at its start) and Cancel reset it to
        /// null, so it is non-null only after an OK close.
        /// </summary>
        private ResourceExportFilter _exportFilter;
        private TableLayoutPanel _tlpMain;
        private Label label3;
        private GroupBox groupBox2;
        private Label label1;
        private Panel panel1;
        /// <summary>
        /// Stored by the ExportResource setter and returned by its getter; the handlers in this
        /// form work from the controls instead.
        /// </summary>
        private Resource.Resource _exportResource;

        /// <summary>
        /// Constructor
        /// </summary>
        public ExportResourceDialog()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Dispose side-by-side resource
        /// </summary>
        /// <param name="disposing"></param>
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    base.Dispose(disposing);
                }
            }
            else
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Gets the path where select resources was exported
        /// </summary>
        public string ExportPath
        {
            get
            {
                // Raw text of the box, filled by Browse or typed by the user; Directory.Exists
                // checks it only inside the Export handler, so after a Cancel the caller gets it
                // unchecked.
                return _txtExportPath.Text;
            }
        }


        /// <summary>
        /// Gets the filter at the fixture where resource export 
        /// </summary>
        public ResourceExportFilter ExportFilter
        {
            get { return _exportFilter; }
        }

        /// <summary>
        /// Sets/Gets the target export resource
        /// </summary>
        public Resource.Resource ExportResource
        {
            set
            {
                _exportResource = value;

                // A null resource is still stored, but the controls keep their current state.
                if (value != null)
                {
                    // Setting Checked on a radio button raises its CheckedChanged handler, so each
                    // case also enables or disables the category check boxes. Checking one radio
                    // clears the other because both sit in the same layout panel. Types without a
                    // case leave the controls unchanged, and the layer box is never touched here.
                    // Example: FeatureSource gives all-items mode with feature source checked,
                    // object class unchecked and the layer box as it was.
                    switch (value.Type)
                    {
                        case ResourceType.MetadataDefinition :
                            _rbAllItems.Checked = true; 
                            _cbFeatureSource.Checked = true ;
                            _cbObjectClass.Checked = true;
                            break;
                        case ResourceType.FeatureSource:
                            _rbAllItems.Checked = true;
                            _cbFeatureSource.Checked = true;
                            _cbObjectClass.Checked = false;
                            break;
                        case ResourceType.ObjectClass:
                            _rbAllItems.Checked = true;
                            _cbFeatureSource.Checked = false;
                            _cbObjectClass.Checked = true;
                            break;
                        case ResourceType.FeatureClass:
                        case ResourceType.AttributeDefinition:
                        case ResourceType.FeatureClassGeometry:
                        case ResourceType.ForeignKeyConstraint:
                        case ResourceType.PrimaryKeyConstraint:
                            // Selected-item mode; the category boxes keep their checked state but
                            // become disabled, and Export ignores them.
                            _rbSelectedItem.Checked = true;
                            break;
                    }
                }
            }

            get { return _exportResource; }
        }

        /// <summary>
        /// Select cancel 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _btnCancel_Click(object sender, EventArgs e)
        {
            // Clears any filter so the caller sees null after cancelling; the button is also the
            // form's CancelButton, so Esc reaches this handler too.
            _exportFilter = null;
            this.DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Select all resource to export
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _rbAllItems_CheckedChanged(object sender, EventArgs e)
        {
            // Both radio handlers test _rbAllItems, so whichever one fires, the check boxes follow
            // the same rule: enabled in all-items mode, disabled otherwise.
            if (_rbAllItems.Checked)
            {
                _cbFeatureSource.Enabled = true;
                _cbObjectClass.Enabled = true;
                _cbLayer.Enabled = true;
            }
            else
            {
                _cbFeatureSource.Enabled = false;
                _cbObjectClass.Enabled = false;
                _cbLayer.Enabled = false;
            }
        }

        /// <summary>
        /// Select resource which need to be export only
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _rbSelectedItems_CheckedChanged(object sender, EventArgs e)
        {
            // Reads _rbAllItems rather than its own button; with two exclusive radios the result
            // matches the other handler.
            if (_rbAllItems.Checked)
            {
                _cbFeatureSource.Enabled = true;
                _cbObjectClass.Enabled = true;
                _cbLayer.Enabled = true;
            }
            else
            {
                _cbFeatureSource.Enabled = false;
                _cbObjectClass.Enabled = false;
                _cbLayer.Enabled = false;
            }
        }

        /// <summary>
        /// Select a directory where export to
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _btnBrowse_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog folderDlg = new FolderBrowserDialog();
            folderDlg.Description = ResourceMgr.Instance.GetString("ExportResourceDialog.FolderBrowserDialog.Description");
            folderDlg.ShowNewFolderButton = false;

            // The path box is overwritten only when the user confirms; cancelling the folder
            // dialog keeps the previous text.
            if (DialogResult.OK == folderDlg.ShowDialog())
            {
                _txtExportPath.Text = folderDlg.SelectedPath;
            }
        }
        
        /// <summary>
        /// Do export job
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _btnExport_Click(object sender, EventArgs e)
        {
            // Reset first so that either warning branch leaves ExportFilter null while the form
            // stays open for correction.
            _exportFilter = null;

            // An empty or nonexistent path fails here, before the category choice is checked.
            if (!Directory.Exists(_txtExportPath.Text))
            {
                MessageBox.Show( ResourceMgr.Instance.GetString("ExportResourceDialog.Warning.DirectoryNotFound"),
                    ResourceMgr.Instance.GetString("ExportResourceDialog.Warning.Warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning );
            }
            else if (_rbAllItems.Checked && !_cbFeatureSource.Checked && !_cbObjectClass.Checked && !_cbLayer.Checked)
            {
                // Reached only in all-items mode with none of the three boxes checked;
                // selected-item mode ignores the boxes, so it needs no category.
                MessageBox.Show(ResourceMgr.Instance.GetString("ExportResourceDialog.Warning.NoResourceSelected"),
                    ResourceMgr.Instance.GetString("ExportResourceDialog.Warning.Warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else
            {
                _exportFilter = new ResourceExportFilter();
                // The category flags are true only in all-items mode, so they never combine with
                // IsExportSelected being true.
                _exportFilter.IsExportFeatureSource = _cbFeatureSource.Checked && _rbAllItems.Checked;
                _exportFilter.IsExportObjectClass = _cbObjectClass.Checked && _rbAllItems.Checked;
                _exportFilter.IsExportLayer = _cbLayer.Checked && _rbAllItems.Checked;
                // Example: selected-item mode with all three boxes still checked gives three false
                // category flags and IsExportSelected true.
                _exportFilter.IsExportSelected = _rbSelectedItem.Checked;

                // Setting DialogResult and calling Close ends ShowDialog with OK; Export is also
                // the AcceptButton, so pressing Enter runs the same validation.
                DialogResult = DialogResult.OK;
                Close();
            }

        }

        /// <summary>
        /// Show help
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void _btnHelp_Click(object sender, EventArgs e)
        {
            //Call the help
            MetadataViewerUtils.ShowHelp("export_metadata_dialog_box");
        }

        private void ExportResourceDialog_Load(object sender, EventArgs e)
        {
            // Resizes the form to 433 by 320 on every load, replacing the size applied from
            // resources in InitializeComponent.
            this.Size = new System.Drawing.Size(433, 320);
        }

        /// <summary>
        /// _rbAllItems and the feature source and object class boxes start checked, and the layer
        /// box starts unchecked. Handlers are attached after Checked is set, so these initial
        /// values raise no events.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExportResourceDialog));
            this._btnExport = new System.Windows.Forms.Button();
            this._btnCancel = new System.Windows.Forms.Button();
            this._btnHelp = new System.Windows.Forms.Button();
            this._rbSelectedItem = new System.Windows.Forms.RadioButton();
            this._rbAllItems = new System.Windows.Forms.RadioButton();
            this._cbFeatureSource = new System.Windows.Forms.CheckBox();
            this._cbObjectClass = new System.Windows.Forms.CheckBox();
            this._cbLayer = new System.Windows.Forms.CheckBox();
            this.label2 = new System.Windows.Forms.Label();
            this._txtExportPath = new System.Windows.Forms.TextBox();
            this._btnBrowse = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this._tlpMain.SuspendLayout();
            this.panel1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // _btnExport
            // 
            resources.ApplyResources(this._btnExport, "_btnExport");
            this._btnExport.Name = "_btnExport";
            this._btnExport.UseVisualStyleBackColor = true;
            this._btnExport.Click += new System.EventHandler(this._btnExport_Click);
            // 
            // _btnCancel
            // 
            resources.ApplyResources(this._btnCancel, "_btnCancel");
            this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._btnCancel.Name = "_btnCancel";
            this._btnCancel.UseVisualStyleBackColor = true;
            this._btnCancel.Click += new System.EventHandler(this._btnCancel_Click);
            // 
            // _btnHelp
            // 
            resources.ApplyResources(this._btnHelp, "_btnHelp");
            this._btnHelp.Name = "_btnHelp";
            this._btnHelp.UseVisualStyleBackColor = true;
            this._btnHelp.Click += new System.EventHandler(this._btnHelp_Click);
            // 
            // _rbSelectedItem
            // 
            resources.ApplyResources(this._rbSelectedItem, "_rbSelectedItem");
            this._tlpMain.SetColumnSpan(this._rbSelectedItem, 5);
            this._rbSelectedItem.Name = "_rbSelectedItem";
            this._rbSelectedItem.UseVisualStyleBackColor = true;
            this._rbSelectedItem.CheckedChanged += new System.EventHandler(this._rbSelectedItems_CheckedChanged);
            // 
            // _rbAllItems
            // 
            resources.ApplyResources(this._rbAllItems, "_rbAllItems");
            this._rbAllItems.Checked = true;
            this._tlpMain.SetColumnSpan(this._rbAllItems, 5);
            this._rbAllItems.Name = "_rbAllItems";
            this._rbAllItems.TabStop = true;
            this._rbAllItems.UseVisualStyleBackColor = true;
            this._rbAllItems.CheckedChanged += new System.EventHandler(this._rbAllItems_CheckedChanged);
            // 
            // _cbFeatureSource
            // 
            resources.ApplyResources(this._cbFeatureSource, "_cbFeatureSource");
            this._cbFeatureSource.Checked = true;
            this._cbFeatureSource.CheckState = System.Windows.Forms.CheckState.Checked;
            this._tlpMain.SetColumnSpan(this._cbFeatureSource, 5);
            this._cbFeatureSource.Name = "_cbFeatureSource";
            this._cbFeatureSource.UseVisualStyleBackColor = true;
            // 
            // _cbObjectClass
            // 
            resources.ApplyResources(this._cbObjectClass, "_cbObjectClass");
            this._cbObjectClass.Checked = true;
            this._cbObjectClass.CheckState = System.Windows.Forms.CheckState.Checked;
            this._tlpMain.SetColumnSpan(this._cbObjectClass, 5);
            this._cbObjectClass.Name = "_cbObjectClass";
            this._cbObjectClass.UseVisualStyleBackColor = true;
            // 
            // _cbLayer
            // 
            resources.ApplyResources(this._cbLayer, "_cbLayer");
            this._tlpMain.SetColumnSpan(this._cbLayer, 2);
            this._cbLayer.Name = "_cbLayer";
            this._cbLayer.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this._tlpMain.SetColumnSpan(this.label2, 5);
            this.label2.Name = "label2";
            // 
            // _txtExportPath
            // 
            this._tlpMain.SetColumnSpan(this._txtExportPath, 4);
            resources.ApplyResources(this._txtExportPath, "_txtExportPath");
            this._txtExportPath.Name = "_txtExportPath";
            // 
            // _btnBrowse
            // 
            resources.ApplyResources(this._btnBrowse, "_btnBrowse");
            this._btnBrowse.Name = "_btnBrowse";
            this._btnBrowse.UseVisualStyleBackColor = true;
            this._btnBrowse.Click += new System.EventHandler(this._btnBrowse_Click);
            // 
            // groupBox1
            // 
            this._tlpMain.SetColumnSpan(this.groupBox1, 5);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // _tlpMain
            // 
            resources.ApplyResources(this._tlpMain, "_tlpMain");
            this._tlpMain.Controls.Add(this._btnExport, 2, 10);
            this._tlpMain.Controls.Add(this._rbSelectedItem, 0, 3);
            this._tlpMain.Controls.Add(this._rbAllItems, 0, 4);
            this._tlpMain.Controls.Add(this._cbFeatureSource, 0, 5);
            this._tlpMain.Controls.Add(this._cbObjectClass, 0, 6);
            this._tlpMain.Controls.Add(this.label2, 0, 7);
            this._tlpMain.Controls.Add(this._btnBrowse, 4, 8);
            this._tlpMain.Controls.Add(this.groupBox1, 0, 9);
            this._tlpMain.Controls.Add(this._btnCancel, 3, 10);
            this._tlpMain.Controls.Add(this._btnHelp, 4, 10);
            this._tlpMain.Controls.Add(this._cbLayer, 0, 10);
            this._tlpMain.Controls.Add(this._txtExportPath, 0, 8);
            this._tlpMain.Controls.Add(this.label1, 0, 2);
            this._tlpMain.Controls.Add(this.panel1, 0, 0);
            this._tlpMain.Name = "_tlpMain";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this._tlpMain.SetColumnSpan(this.label1, 5);
            this.label1.Name = "label1";
            // 
            // panel1
            // 
            this._tlpMain.SetColumnSpan(this.panel1, 5);
            this.panel1.Controls.Add(this.groupBox2);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.label3);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // ExportResourceDialog
            // 
            this.AcceptButton = this._btnExport;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._btnCancel;
            this.ControlBox = false;
            this.Controls.Add(this._tlpMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ExportResourceDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.ExportResourceDialog_Load);
            this._tlpMain.ResumeLayout(false);
            this._tlpMain.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
