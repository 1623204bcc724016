/*
 * Shows the outcome of a publish: a one-line summary of published and failed layers and warnings,
 * a log that can be expanded or collapsed, and F1 help. The constructor sets up help, builds the
 * summary from the log counts and loads the log text one line per entry.
 */
using System;
using System.Windows.Forms;
using Autodesk.Gis.Publish;
using Autodesk.AutoCAD.ApplicationServices;
using SysApp = System.Windows.Forms.Application;

namespace Autodesk.Gis.Map.MapPublish.UI
{
    public partial class ResultInfoDialog : Form
    {
		string helpFilePath = "";
		/// <summary>
        /// Constructor
        /// </summary>
        public ResultInfoDialog(AcMapMgpLog log)
        {
            InitializeComponent();

			// set up the F1 help file (chm)
			helpFilePath  = MapPublisher.GetHelpFilePath();
			helpProvider1.HelpNamespace = helpFilePath;

			//set F1 help
			helpProvider1.SetHelpKeyword(this,"publish_to_mapguide_results_message.htm");
			helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);

            lbPublishComplete.Text = CreateSummary(log);
            // Split on '\n' only, so lines from "\r\n" text keep a trailing '\r'.
            textBoxLog.Lines = log.Log.Split('\n');
            // The view-log toggle treats the dialog as collapsed at start.
            isExpanded = false;
        }

        /// <summary>
        /// Picks one of nine texts: failures take precedence, then warnings, then singular or
        /// plural counts. For example, 3 published, 0 failed and 2 warnings select
        /// "ResultDialog.LayersWarnings" filled with 3 and "2". Zero published with no problems
        /// uses the plural form.
        /// </summary>
        private string CreateSummary(AcMapMgpLog log)
        {
            string summary = null;
            if (log.LayersFailed == 0 && log.Warnings == 0)
            {
                //no error and no warning
                if (1 == log.LayersPublished)
                {
                    //1 layer
                    summary = LocalizedStrings.GetString("ResultDialog.1Layer");
                }
                else
                {
                    //multiple layers
                    summary = string.Format(LocalizedStrings.GetString("ResultDialog.Layers"), log.LayersPublished.ToString());
                }
            }
            else if (log.LayersFailed == 0)
            {
                //no error but has warning
                if (1 == log.LayersPublished)
                {
                    //1 layer
                    if (1 == log.Warnings)
                    {
                        //1 warning
                        summary = LocalizedStrings.GetString("ResultDialog.1Layer1Warning");
                    }
                    else 
                    {
                        //multiple warnings
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.1LayerWarnings"), log.Warnings.ToString());
                    }
                }
                else
                {
                    //multiple layers
                    if (1 == log.Warnings)
                    {
                        //1 warning
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.Layers1Warning"), log.LayersPublished);
                    }
                    else
                    {
                        //multiple warnings
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.LayersWarnings"), log.LayersPublished, log.Warnings.ToString());
                    }
                }
            }
            else
            {
                //has error
                if (1 == log.LayersPublished)
                {
                    //1 layer
                    if (1 == log.LayersFailed)
                    {
                        //1 error
                        summary = LocalizedStrings.GetString("ResultDialog.1Layer1Error");
                    }
                    else
                    {
                        //multiple errors 
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.1LayerErrors"), log.LayersFailed.ToString());
                    }
                }
                else
                {
                    //multiple layers
                    if (1 == log.LayersFailed)
                    {
                        //1 error
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.Layers1Error"), log.LayersPublished);
                    }
                    else
                    {
                        //multiple errors
                        summary = string.Format(LocalizedStrings.GetString("ResultDialog.LayersErrors"), log.LayersPublished,log.LayersFailed.ToString());
                    }
                }
            }
            return summary;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private bool isExpanded;
        /// <summary>
        /// Toggles between a height of 105, where the button ends in "&gt;&gt;", and 380, where it
        /// ends in "&lt;&lt;", which shows the log box.
        /// </summary>
        private void btnViewLog_Click(object sender, EventArgs e)
        {
            if (isExpanded)
            {
                isExpanded = false;
                this.Height = 105;
                btnViewLog.Text = LocalizedStrings.GetString("ResultDialog.ViewLog") + " >>";
            }
            else
            {
                isExpanded = true;
                this.Height = 380;
                btnViewLog.Text = LocalizedStrings.GetString("ResultDialog.ViewLog") + " <<";
            }
        }

        /// <summary>
        /// Opens the same topic keyword that the constructor set for F1.
        /// </summary>
        private void btnHelp_Click(object sender, EventArgs e)
        {
			//call the chm help file, set it to display the topic for this key in the helpProvider1
			Help.ShowHelp(this, helpFilePath, helpProvider1.GetHelpKeyword(this));
        }

        private void ResultInfoDialog_Load(object sender, EventArgs e)
        {
			pictureBox1.Image = System.Drawing.SystemIcons.Information.ToBitmap();
        }

    }
}
