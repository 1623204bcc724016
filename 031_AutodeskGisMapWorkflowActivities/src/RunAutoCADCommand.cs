/*
 * Runs an AutoCAD command from a workflow, choosing at run time between three branches of an
 * if/else activity built in InitializeComponent. The first branch opens or creates a drawing
 * directly when an OPEN, NEW or QNEW command runs in application context; the second hands the
 * command to the InvokeAutoCADCommand child; the last, which has no condition, runs it
 * synchronously through ExecAcadCommandHelper. SubExecute prepares the special-command list, trims
 * Parameters and copies Command and Parameters onto the child. The second branch's condition also
 * sets the child's UseSendCommand flag as a side effect.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Workflow.ComponentModel;
using System.Workflow.Activities;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;

using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using System.Workflow.ComponentModel.Compiler;
using System.Drawing;
using System.ComponentModel;
using AcMapApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    [Description("Command")]
    [ToolboxItemAttribute(typeof(RunAutoCADCommandToolboxItem))]
    [ToolboxBitmap(typeof(RunAutoCADCommand), "Resources.AutoCADCommands.ico")]
    public class RunAutoCADCommand : MapSequence
    {
        #region Fields
        /// <summary>
        /// Child activity used by the second branch; SubExecute copies Command and Parameters onto
        /// it.
        /// </summary>
        private InvokeAutoCADCommand asyncCommandActivity;
        private IfElseBranchActivity ifElseBranchActivity2;
        private IfElseBranchActivity ifElseBranchActivity1;
        private IfElseBranchActivity openNewBranchActivity;
        private IfElseActivity ifElseActivity1;
        private CodeActivity codeActivity;
        private CodeActivity openNewCodeActivity;
        /// <summary>
        /// Set when the first branch's condition is evaluated and read by its code activity, so the
        /// condition must run first.
        /// </summary>
        private string globalCommandName;
        #endregion

        #region Dependency Properties
        public static DependencyProperty ParametersProperty = DependencyProperty.Register("Parameters", typeof(string), typeof(RunAutoCADCommand));
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("Command")]
        [Description("CommandName")]
        #endregion
        public string Command { get; set; }
        /// <summary>
        /// Upper-case close, quit and exit command names, with and without the underscore prefix,
        /// that need application context.
        /// </summary>
        List<string> specialCommands = new List<string>();

        #region Dependency Properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        [MapCategory("Optional Input Parameters")]
        [MapWorkflowDisplayName("Parameters")]
        [Description("ParametersForCommand")]
        [BindEditorProperty(true, false, true)]
        #endregion
        public string Parameters
        {
            get { return (string)GetValue(ParametersProperty); }
            set { SetValue(ParametersProperty, value); }
        }

        #region Constructors
        public RunAutoCADCommand()
        {
            InitializeComponent();
            this.DisplayName = LocalizedStrings.GetString("ExecuteACADCommand");
        }
        #endregion

        #region Designer
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "ExecuteAcadCommand";
            CodeCondition docContextCondition = new CodeCondition();
            CodeCondition openNewCondition = new CodeCondition();
            this.ifElseBranchActivity2 = new IfElseBranchActivity();
            this.ifElseBranchActivity1 = new IfElseBranchActivity();
            this.openNewBranchActivity = new IfElseBranchActivity();
            this.ifElseActivity1 = new IfElseActivity();
            this.codeActivity = new CodeActivity();
            this.openNewCodeActivity = new CodeActivity();
            this.openNewCodeActivity.Name = "openNewCodeActivity";
            this.asyncCommandActivity = new InvokeAutoCADCommand();

            // open / new with parameters branch
            openNewCondition.Condition += new EventHandler<ConditionalEventArgs>(this.isExecutingCmdOpenNewWithParameter);
            this.openNewBranchActivity.Condition = openNewCondition;
            this.openNewBranchActivity.Name = "openNewBranchActivity";
            this.openNewBranchActivity.Activities.Add(this.openNewCodeActivity);

            // synchronous execution branch
            this.ifElseBranchActivity2.Name = "ifElseBranchActivity2";
            this.ifElseBranchActivity2.Activities.Add(this.codeActivity);

            // asynchronous execution branch
            docContextCondition.Condition += new EventHandler<ConditionalEventArgs>(this.isExecutingInDocContext);
            this.ifElseBranchActivity1.Condition = docContextCondition;
            this.ifElseBranchActivity1.Name = "ifElseBranchActivity1";
            this.ifElseBranchActivity1.Activities.Add(this.asyncCommandActivity);

            this.ifElseActivity1.Activities.Add(this.openNewBranchActivity);
            this.ifElseActivity1.Activities.Add(this.ifElseBranchActivity1);
            this.ifElseActivity1.Activities.Add(this.ifElseBranchActivity2);
            this.ifElseActivity1.Name = "ifElseActivity1";

            this.codeActivity.ExecuteCode += new EventHandler(this.codeActivity_ExecuteCode);
            this.openNewCodeActivity.ExecuteCode += new EventHandler(this.codeActivity_ExecuteOpenNewWithParameters);

            this.Activities.Add(this.ifElseActivity1);
            this.CanModifyActivities = false;
        }
        #endregion

        protected override void InitializeValidation()
        {
            ActivityValidationItems required = new ActivityValidationItems();
            required.Items.Add(new ActivityValidationItem("Command", typeof(string), LocalizedStrings.GetString("CommandNotSet")));
            validationInfo.RequiredProperties.Add(required);

            base.InitializeValidation();
        }
        #region Event Handlers
        /// <summary>
        /// Parameters are split on spaces with empty entries dropped, so Command "LINE" with "0,0
        /// 5,5" becomes { "LINE", "0,0", "5,5" }.
        /// </summary>
        private void codeActivity_ExecuteCode(object sender, EventArgs e)
        {
            // execute AutoCAD Command using the command system (might be asynchronous)
          WriteTrace("Sending " + Command + " for execution");

          if (!string.IsNullOrEmpty(Parameters))
          {
              string[] parameters = Parameters.Split(new string[] { " " }, StringSplitOptions.RemoveEmptyEntries);

              List<string> commandandParameters = new List<string>();
              commandandParameters.Add(Command);
              foreach (string param in parameters)
              {
                  // Small Hack to make sure that command parameter is an array of objects.
                  // converting it to a list which has Add method.
                  commandandParameters.Add(param);
              }
              ExecAcadCommandHelper.ExecuteCommand(commandandParameters.ToArray());
          }
          else
          {
              ExecAcadCommandHelper.ExecuteCommand(Command);
          }

            WriteTrace("Completing " + Command + " execution");
        }

        protected override void SubExecute(ActivityExecutionContext executionContext)
        {
            base.SubExecute(executionContext);
           
            createSpecialCmdCollection();
           
            // Empty becomes null, and other values are trimmed, so "  a.dwg " becomes "a.dwg";
            // whitespace-only text trims to an empty string rather than null.
            this.Parameters = string.IsNullOrEmpty(Parameters) ? null : Parameters.Trim();

            asyncCommandActivity.Command = Command;
            asyncCommandActivity.Parameters = Parameters;
        }

        private void createSpecialCmdCollection()
        {
            specialCommands.Add("CLOSE");
            specialCommands.Add("_CLOSE");
            specialCommands.Add("_QUIT");
            specialCommands.Add("QUIT");
            specialCommands.Add("_EXIT");
            specialCommands.Add("EXIT");
        }

        /// <summary>
        /// Decides whether the second branch runs and sets the child's UseSendCommand. The flag
        /// stays true unless the command is an ordinary one with no parameters, which is run
        /// directly instead of being sent.
        /// </summary>
        private bool usingASyncExecution()
        {
            asyncCommandActivity.UseSendCommand = true;

            // Compared upper-cased, so "close" and "_Close" both match the special list.
            string cmd = ExecAcadCommandHelper.GetGlobalCommandName(Command).ToUpper();

            // if the command is one of the special commands then check for execution context
            // the Close & Quit commands disable the command system while the document
            // exists, so they can only be run from the Application context.
            if (specialCommands.Contains(cmd))
            {
                // if this is in Application context currently run it async
                if (AcMapApplication.DocumentManager.IsApplicationContext)
                {
                    return true;
                }
                else
                {
                    // Outside application context a special command falls through to the
                    // synchronous branch.
                    return false;
                }
            }
            else if (isExecutingInScriptingContext())
            {
                // if a script is running, run synchronously so that the workflow
                // advances to the next activity only when this command completes.
                return false;
            }
            else
            {
                // without parameters the command is executed directly rather than sent
                // through the command line
                if (string.IsNullOrEmpty(this.Parameters))
                {   
                    asyncCommandActivity.UseSendCommand = false;
                    return true;
                }
                else
                {
                    return true;    // asynchronous execution
                }
            }
        }

        private bool isExecutingInScriptingContext()
        {
            // Bit value 4 of CMDACTIVE is tested; the code treats it as meaning a script is
            // running.
            short cmdActive = (short)Application.GetSystemVariable("CMDACTIVE");
            int scrCmd = 4;

            return ((cmdActive & scrCmd) == scrCmd);
        }

        #region Conditional Event Handler Methods
        private void isExecutingInDocContext(object sender, ConditionalEventArgs e)
        {
            e.Result = usingASyncExecution();
        }

        /// <summary>
        /// True only in application context for OPEN, NEW or QNEW (with or without underscore) when
        /// there are parameters or no active document. For example "_NEW" with no parameters while
        /// a drawing is open gives false.
        /// </summary>
        private void isExecutingCmdOpenNewWithParameter(object sender, ConditionalEventArgs e)
        {
            globalCommandName = ExecAcadCommandHelper.GetGlobalCommandName(Command).ToUpper();

            if (AcMapApplication.DocumentManager.IsApplicationContext &&
                ((!string.IsNullOrEmpty(Parameters) || AcMapApplication.DocumentManager.MdiActiveDocument == null) &&
                 (globalCommandName == "_OPEN" || globalCommandName == "_NEW" || globalCommandName == "_QNEW" ||
                  globalCommandName == "OPEN" || globalCommandName == "NEW" || globalCommandName == "QNEW")))
            {
                e.Result = true;
            }
            else
            {
                e.Result = false;
            }
        }

        private void codeActivity_ExecuteOpenNewWithParameters(object sender, EventArgs e)
        {
            if (globalCommandName == "_OPEN" || globalCommandName == "OPEN")
            {
                // Parameters is used as the drawing path and opened for editing, not read-only.
                // Without it the drawing is asked for, as the command itself does; cancel opens none.
                string path = Parameters;
                if (string.IsNullOrEmpty(path))
                    using (System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog())
                    {
                        dialog.Filter = LocalizedStrings.GetString("DrawingFileFilter");
                        path = dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK ? dialog.FileName : null;
                    }
                if (!string.IsNullOrEmpty(path))
                    AcMapApplication.DocumentManager.Open(path, false);
            }
            else if (globalCommandName == "_NEW" || globalCommandName == "NEW" || globalCommandName == "_QNEW" || globalCommandName == "QNEW")
            {
                // Parameters is passed to Add as given, and may be null after SubExecute's
                // trimming.
                AcMapApplication.DocumentManager.Add(Parameters);
            }
        }
        #endregion
        #endregion
    }
}
