/*
 * Holds the state that the workflow commands share between runs, and the default options for new
 * workflows. UpdateCurrent sets the current workflow, then raises CurrentWorkflowChanged with the
 * kind of change unless SuppressedCurrentWorkflowChanged is set. The options manager gives every
 * caller the same options object.
 */
using System;

namespace Autodesk.Gis.Map.Workflow.Services.Core
{
    public enum WorkflowChangedType
    {
        NewWorkflowCreated,
        WorkflowOpened,
        WorkflowSaved,
        WorkflowSavedIntemediate,
        OpenWorkflowRequested
    }

    public class WorkflowChangedEventArgs : EventArgs
    {
        public WorkflowChangedEventArgs(WorkflowChangedType changedType, string workflow)
        {
            ChangedType = changedType;
            Workflow = workflow;
        }

        public WorkflowChangedType ChangedType { get; private set; }
        public string Workflow { get; private set; }
    }

    public delegate void OnCurrentWorkflowChanged(object sender, WorkflowChangedEventArgs args);

    /// <summary>
    /// What the workflow commands share between runs: the current workflow file and the folder last
    /// used. Each change of the current workflow is announced unless announcements are suppressed.
    /// </summary>
    public static class WorkflowCmdStorage
    {
        /// <summary>
        /// Starts at the user's documents folder until a command stores another folder.
        /// </summary>
        private static string lastUsedDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);

        public static event OnCurrentWorkflowChanged CurrentWorkflowChanged;

        public static string CurrentWorkflow { get; set; }

        public static bool SuppressedCurrentWorkflowChanged { get; set; }

        public static string LastUsedDirectory
        {
            get { return lastUsedDirectory; }
            set { lastUsedDirectory = value; }
        }

        /// <summary>
        /// The current workflow changes even while announcements are suppressed; only the event is
        /// skipped. The event is sent with a null sender because the class is static.
        /// </summary>
        public static void UpdateCurrent(string workflow, WorkflowChangedType changedType)
        {
            CurrentWorkflow = workflow;
            if (!SuppressedCurrentWorkflowChanged && CurrentWorkflowChanged != null)
                CurrentWorkflowChanged(null, new WorkflowChangedEventArgs(changedType, workflow));
        }
    }

    public class WorkflowOptions
    {
        /// <summary>The root activity type of a new workflow.</summary>
        public Type WorkflowType { get; set; }
    }

    public class WorkflowOptionsManager
    {
        private static readonly WorkflowOptionsManager instance = new WorkflowOptionsManager();
        /// <summary>
        /// New workflows default to a sequential root. Options returns this same object, so a
        /// change to WorkflowType is seen by every later caller.
        /// </summary>
        private readonly WorkflowOptions options = new WorkflowOptions { WorkflowType = typeof(System.Workflow.Activities.SequentialWorkflowActivity) };

        public static WorkflowOptionsManager Instance { get { return instance; } }
        public WorkflowOptions Options { get { return options; } }
    }
}
