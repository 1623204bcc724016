/*
 * A form that asks whether to open imported metadata directly or append it, and exposes the choice
 * as IsDirectOpen. OK and Cancel close the form through their DialogResult values without click
 * handlers, so the caller reads IsDirectOpen after ShowDialog returns. The two radio handlers keep
 * the flag in step with the buttons.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Autodesk.Map.Catalog.Resource;

namespace Autodesk.Map.Catalog
{
    /// <summary>
    /// The dialog as resource importing.
    /// </summary>
    public class ImportResourceDialog : Form
    {
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Constructor
        /// </summary>
        public ImportResourceDialog()
        {
            // InitializeComponent checks the direct-open radio before attaching its handler, so no
            // event sets the flag; the constructor therefore sets it to match.
            InitializeComponent();

            //default state is direct open
            _isDirectOpen = true;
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


        #region Private method
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImportResourceDialog));
            this._rbDirectOpen = new System.Windows.Forms.RadioButton();
            this._rbAppendMetadata = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._btnOk = new System.Windows.Forms.Button();
            this._btnCancel = new System.Windows.Forms.Button();
            this._btnHelp = new System.Windows.Forms.Button();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // _rbDirectOpen
            // 
            resources.ApplyResources(this._rbDirectOpen, "_rbDirectOpen");
            this._rbDirectOpen.Checked = true;
            this.tableLayoutPanel1.SetColumnSpan(this._rbDirectOpen, 4);
            this._rbDirectOpen.Name = "_rbDirectOpen";
            this._rbDirectOpen.TabStop = true;
            this._rbDirectOpen.UseVisualStyleBackColor = true;
            this._rbDirectOpen.CheckedChanged += new System.EventHandler(this._rbDirectOpen_CheckedChanged);
            // 
            // _rbAppendMetadata
            // 
            resources.ApplyResources(this._rbAppendMetadata, "_rbAppendMetadata");
            this.tableLayoutPanel1.SetColumnSpan(this._rbAppendMetadata, 4);
            this._rbAppendMetadata.Name = "_rbAppendMetadata";
            this._rbAppendMetadata.UseVisualStyleBackColor = true;
            this._rbAppendMetadata.CheckedChanged += new System.EventHandler(this._rbAppendMetadata_CheckedChanged);
            // 
            // groupBox1
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.groupBox1, 4);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // _btnOk
            // 
            resources.ApplyResources(this._btnOk, "_btnOk");
            this._btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._btnOk.Name = "_btnOk";
            this._btnOk.UseVisualStyleBackColor = true;
            // 
            // _btnCancel
            // 
            resources.ApplyResources(this._btnCancel, "_btnCancel");
            this._btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._btnCancel.Name = "_btnCancel";
            this._btnCancel.UseVisualStyleBackColor = true;
            // 
            // _btnHelp
            // 
            resources.ApplyResources(this._btnHelp, "_btnHelp");
            this._btnHelp.Name = "_btnHelp";
            this._btnHelp.UseVisualStyleBackColor = true;
            this._btnHelp.Click += new System.EventHandler(this._btnHelp_Click);
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this._btnOk, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this._rbDirectOpen, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this._rbAppendMetadata, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.groupBox1, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this._btnHelp, 3, 5);
            this.tableLayoutPanel1.Controls.Add(this._btnCancel, 2, 5);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // ImportResourceDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ControlBox = false;
            this.Controls.Add(this.tableLayoutPanel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "ImportResourceDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        #region Event handles
        private void _rbDirectOpen_CheckedChanged(object sender, EventArgs e)
        {
            // Both handlers run when the selection moves between the two radios, and each derives
            // the same value, so their order does not matter.
            _isDirectOpen = _rbDirectOpen.Checked;
        }

        private void _rbAppendMetadata_CheckedChanged(object sender, EventArgs e)
        {
            _isDirectOpen = !_rbAppendMetadata.Checked;
        }

        private void _btnHelp_Click(object sender, EventArgs e)
        {
            //Call the help
            MetadataViewerUtils.ShowHelp("import_metadata_dialog_box");
        }

        #endregion

        #region Fields
        private RadioButton _rbDirectOpen;
        private RadioButton _rbAppendMetadata;
        private GroupBox groupBox1;
        private Button _btnOk;
        private Button _btnCancel;
        private Button _btnHelp;
        private TableLayoutPanel tableLayoutPanel1;
        /// <summary>
        /// True means open directly and false means append; only the constructor and the radio
        /// handlers write it.
        /// </summary>
        private bool _isDirectOpen;
        #endregion

        #region Public properties
        /// <summary>
        /// Gets the imported type
        /// </summary>
        public bool IsDirectOpen
        {
            get { return _isDirectOpen; }
        }
        #endregion
    }
}
