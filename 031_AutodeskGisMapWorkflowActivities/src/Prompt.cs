/*
 * Defines a workflow activity that shows a Yes/No message box during execution and records which
 * button was pressed. Text and Caption are input dependency properties, and the constructor gives
 * them localized defaults. SubExecute appends a localized continue question to Text, shows it, and
 * stores the answer in Result. When the user answers No, it throws so that the workflow stops.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Windows.Forms;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    [ToolboxBitmap(typeof (Prompt), "Resources.PromptUser.ico")]
    [Designer(typeof(DefaultMapActivityDesigner), typeof(IDesigner))]
    [Description("Prompts the user with a message")]
    [ToolboxCategory(typeof(UtilityCategory))]
    [ToolboxItem(typeof(PromptToolboxItem))]
    public class Prompt : MapSequence
    {
        public Prompt()
        {
            InitializeComponent();
            // Result starts as "OK" so it has a value before the activity runs; after execution it
            // holds "Yes" or "No".
            Result = DialogResult.OK.ToString();
            Text = LocalizedStrings.GetString("PromptMessage");
            Caption = LocalizedStrings.GetString("TextMessage");
            DisplayName = LocalizedStrings.GetString("PromptUser");
        }

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "Prompt";
            this.CanModifyActivities = false;
        }

        protected override void SubExecute(System.Workflow.ComponentModel.ActivityExecutionContext executionContext)
        {
		    // Bound inputs may resolve to null; replacing them with empty strings keeps the
		    // concatenation and the message box call working with blank text.
		    if (Text == null) Text = string.Empty;
		    if (Caption == null) Caption = string.Empty;

            // For a Text of "Delete layers", the message is that line, then a blank line, then the
            // localized continue question.
            string message = Text + Environment.NewLine + 
                                    Environment.NewLine + 
                                    LocalizedStrings.GetString("WantToContinue");
            DialogResult result = MessageBox.Show(message, Caption, MessageBoxButtons.YesNo);
            // Result is written before the No check, so a stopped workflow still leaves "No" in
            // Result.
            Result = result.ToString();
			if (result == DialogResult.No)
            {
                // throw an exception to abort the workflow
                throw new ApplicationException(LocalizedStrings.GetString("WorkflowStopped"));
            }
        }

		/// <summary>
		/// The designer attributes mark Caption as a bindable required input that is hidden from
		/// the plain property grid but still serialized.
		/// </summary>
		[MapWorkflowDisplayName("TitleBar")]
        [MapWorkflowDescription("PromptDialogCaption")]
        [MapCategory("Required Input Parameters")]
		[BindEditorProperty(true, false, true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(false)]
        public string Caption
        {
            get
            {
                return (string)GetValue(CaptionProperty);
            }
            set
            {
                SetValue(CaptionProperty, value);
            }
        }

        /// <summary>
        /// Registers the backing store that GetValue and SetValue use, which lets Caption take part
        /// in workflow activity binding.
        /// </summary>
        public static DependencyProperty CaptionProperty = DependencyProperty.Register("Caption", typeof(string), typeof(Prompt));

		[MapWorkflowDisplayName("Message")]
		[MapWorkflowDescription("TextForPrompt")]
		[MapCategory("Required Input Parameters")]
		[BindEditorProperty(true, false, true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(false)]
        public string Text
        {
            get
            {
                return (string)GetValue(TextProperty);
            }
            set
            {
                SetValue(TextProperty, value);
            }

        }

        public static DependencyProperty TextProperty = DependencyProperty.Register("Text", typeof(string), typeof(Prompt));

        /// <summary>
        /// Holds an output value; ReadOnly keeps designers from editing it, while the activity
        /// itself sets it in the constructor and in SubExecute.
        /// </summary>
        [MapCategory("OutputParameters")]
        [MapWorkflowDescription("PromptResult")]
        [ReadOnly(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(false)]
        public string Result
        {
            get
            {
                return (string)GetValue(ResultProperty);
            }
            set
            {
                SetValue(ResultProperty, value);
            }

        }

        public static DependencyProperty ResultProperty = DependencyProperty.Register("Result", typeof(string), typeof(Prompt));
    }
}
