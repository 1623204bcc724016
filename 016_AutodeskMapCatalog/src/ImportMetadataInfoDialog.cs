/*
 * An informational form that lists resource names passed by the caller, with a check box the
 * caller reads through IsShowAgain to decide whether to show the form again. Its single button
 * closes it with Cancel, and the Load handler supplies the icon.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.Map.Catalog
{
    /// <summary>
    /// Import metadata info Dialog
    /// </summary>
    public class ImportMetadataInfoDialog : Form
    {       
        private PictureBox _pbInfoIcon;
        private Label label1;
        private ListBox _lbResources;
        private CheckBox _cbShowAgain;
        /// <summary>
        /// The only button; it is both AcceptButton and CancelButton and carries
        /// DialogResult.Cancel, so Enter, Esc and a click all close the form with Cancel.
        /// </summary>
        private Button _btnColse;
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="resList">the lost resource list</param>
        public ImportMetadataInfoDialog(List<string> resList)
        {
            InitializeComponent();

            //Add lost resource to the resource list
            _lbResources.Items.Clear();
            // resList must not be null, since ToArray is called on it; names appear in the list's
            // order.
            _lbResources.Items.AddRange(resList.ToArray());
        }

        /// <summary>
        /// Dispose the control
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
        /// Set/Get the dialog state that will be shown agin or not
        /// </summary>
        public bool IsShowAgain
        {
            get
            {
                //The dialog is shown again when the CheckBox is not checked
                return !_cbShowAgain.Checked;
            }
            // Example: setting IsShowAgain to false checks the box, and reading the property back
            // then gives false.
            set
            {
                //Check the CheckBox when the dialog is not to be shown again
                _cbShowAgain.Checked = !value;
            }
        }
        #region Windows Form Designer generated code

        /// <summary>
        /// Initializes the component to the initialized.
        /// </summary>
        public void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ImportMetadataInfoDialog));
            this._pbInfoIcon = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this._lbResources = new System.Windows.Forms.ListBox();
            this._cbShowAgain = new System.Windows.Forms.CheckBox();
            this._btnColse = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this._pbInfoIcon)).BeginInit();
            this.SuspendLayout();
            // 
            // _pbInfoIcon
            // 
            resources.ApplyResources(this._pbInfoIcon, "_pbInfoIcon");
            this._pbInfoIcon.Name = "_pbInfoIcon";
            this._pbInfoIcon.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // _lbResources
            // 
            this._lbResources.FormattingEnabled = true;
            resources.ApplyResources(this._lbResources, "_lbResources");
            this._lbResources.Name = "_lbResources";
            // 
            // _cbShowAgain
            // 
            resources.ApplyResources(this._cbShowAgain, "_cbShowAgain");
            this._cbShowAgain.Name = "_cbShowAgain";
            this._cbShowAgain.UseVisualStyleBackColor = true;
            // 
            // _btnColse
            // 
            this._btnColse.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this._btnColse, "_btnColse");
            this._btnColse.Name = "_btnColse";
            this._btnColse.UseVisualStyleBackColor = true;
            // 
            // ImportMetadataInfoDialog
            // 
            this.AcceptButton = this._btnColse;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._btnColse;
            this.ControlBox = false;
            this.Controls.Add(this._btnColse);
            this.Controls.Add(this._cbShowAgain);
            this.Controls.Add(this._lbResources);
            this.Controls.Add(this.label1);
            this.Controls.Add(this._pbInfoIcon);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ImportMetadataInfoDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.ImportMetadataInfoDialog_Load);
            ((System.ComponentModel.ISupportInitialize)(this._pbInfoIcon)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Does some initialization in the Load event
        /// </summary>
        public void ImportMetadataInfoDialog_Load(object sender, EventArgs e)
        {
            // On each load this replaces any image the picture box got from resources with the
            // system information icon.
            _pbInfoIcon.Image = SystemIcons.Information.ToBitmap();
        }
        #endregion
    }
}
