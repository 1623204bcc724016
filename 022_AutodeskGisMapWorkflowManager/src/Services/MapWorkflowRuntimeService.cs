/*
 * Hosts one lazily started workflow runtime that loads workflows from markup files and runs each
 * one synchronously on the caller's thread. RunWorkflow creates the instance, counts it as running
 * and drives it through the manual scheduler. The runtime's completed, terminated and aborted
 * events fire during that drive and record the outcome in a shared dictionary, which RunWorkflow
 * then reads and clears. A tracking channel for each instance hands every tracking record back to
 * this service, which raises it as TrackingEvent.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.Runtime;
using System.Workflow.Runtime.Hosting;
using System.Workflow.Runtime.Tracking;
using System.Xml;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.Workflow.Services.Runtime
{
    /// <summary>A tracking record of a running workflow.</summary>
    public class TrackingEventArgs : EventArgs
    {
        public TrackingEventArgs(Guid instanceId, TrackingRecord record)
        {
            InstanceId = instanceId;
            TrackingRecord = record;
        }

        public Guid InstanceId { get; private set; }
        public TrackingRecord TrackingRecord { get; private set; }
    }

    /// <summary>
    /// The one workflow runtime of the application. Workflows run from their markup on the host's
    /// thread (manual scheduling), with the activities' and this assembly's types, the command
    /// service the activities ask for, and tracking of every workflow and activity event.
    /// </summary>
    public class MapWorkflowRuntimeService
    {
        /// <summary>
        /// Set on the first GetInstance call and returned by every later call.
        /// </summary>
        private static MapWorkflowRuntimeService instance;

        /// <summary>
        /// Both are null until the Runtime property is first read, and scheduler is assigned there,
        /// so RunWorkflow reads Runtime before it uses scheduler.
        /// </summary>
        private WorkflowRuntime runtime;
        private ManualWorkflowSchedulerService scheduler;
        /// <summary>
        /// True for an instance that completed, false for one that terminated or aborted; Finish
        /// writes the entries and RunWorkflow removes each one after reading it.
        /// </summary>
        private readonly Dictionary<Guid, bool> outcomes = new Dictionary<Guid, bool>();
        private int runningWorkflowCount;

        public event EventHandler<WorkflowCompletedEventArgs> WorkflowCompleted;
        public event EventHandler<WorkflowTerminatedEventArgs> WorkflowTerminated;
        public event EventHandler<WorkflowEventArgs> WorkflowAborted;
        public event EventHandler<TrackingEventArgs> TrackingEvent;

        public static MapWorkflowRuntimeService GetInstance()
        {
            if (instance == null)
                instance = new MapWorkflowRuntimeService();
            return instance;
        }

        /// <summary>The workflows started and not yet completed, terminated or aborted.</summary>
        public int RunningWorkflowCount
        {
            get { return runningWorkflowCount; }
        }

        /// <summary>
        /// The manual scheduler runs workflows only when RunWorkflow drives them. The type provider
        /// lets markup name types from the activity assembly and this one. The services and
        /// handlers are in place before StartRuntime, so the first workflow already has them.
        /// </summary>
        private WorkflowRuntime Runtime
        {
            get
            {
                if (runtime == null)
                {
                    runtime = new WorkflowRuntime();
                    scheduler = new ManualWorkflowSchedulerService();
                    runtime.AddService(scheduler);
                    TypeProvider typeProvider = new TypeProvider(runtime);
                    typeProvider.AddAssembly(typeof(MapSequence).Assembly);
                    typeProvider.AddAssembly(typeof(MapWorkflowRuntimeService).Assembly);
                    runtime.AddService(typeProvider);
                    runtime.AddService(new AutoCADCommandService());
                    runtime.AddService(new MapTrackingService(this));
                    runtime.WorkflowCompleted += OnCompleted;
                    runtime.WorkflowTerminated += OnTerminated;
                    runtime.WorkflowAborted += OnAborted;
                    runtime.StartRuntime();
                }
                return runtime;
            }
        }

        /// <summary>
        /// Runs the workflow of the markup file to its end; true when it completed. A workflow that
        /// does not validate is not started: its errors are thrown.
        /// </summary>
        public bool RunWorkflow(string xomlFile, Dictionary<string, object> parameters)
        {
            WorkflowInstance workflow;
            try
            {
                // The reader is needed only while CreateWorkflow reads the markup, so it is closed
                // before the workflow starts.
                using (XmlReader reader = XmlReader.Create(xomlFile))
                {
                    // With parameters, the null means no rules markup and each dictionary key sets
                    // the root activity property of that name.
                    workflow = parameters == null ? Runtime.CreateWorkflow(reader) : Runtime.CreateWorkflow(reader, null, parameters);
                }
            }
            catch (WorkflowValidationFailedException ex)
            {
                // Example: a message and two errors become three lines, the message followed by
                // each error's text. Other failures, such as a missing file, pass through
                // unwrapped.
                StringBuilder message = new StringBuilder(ex.Message);
                foreach (ValidationError error in ex.Errors)
                    message.AppendLine().Append(error.ErrorText);
                throw new ApplicationException(message.ToString(), ex);
            }

            // Counted before the run so that Finish, which runs during it, can take the count back
            // down.
            runningWorkflowCount++;
            workflow.Start();
            // With the manual scheduler this runs the workflow on this thread until it completes,
            // terminates, aborts or goes idle. The runtime's events fire inside this call, so a
            // finished workflow's outcome is already recorded when it returns.
            scheduler.RunWorkflow(workflow.InstanceId);
            bool completed;
            // No entry means the workflow went idle without finishing, for instance on a delay; it
            // counts as not completed and stays in the running count.
            if (!outcomes.TryGetValue(workflow.InstanceId, out completed))
                completed = false;
            outcomes.Remove(workflow.InstanceId);
            return completed;
        }

        /// <summary>
        /// The check keeps the running count from dropping below zero.
        /// </summary>
        private void Finish(Guid instanceId, bool completed)
        {
            outcomes[instanceId] = completed;
            if (runningWorkflowCount > 0)
                runningWorkflowCount--;
        }

        /// <summary>
        /// Each handler records the outcome before raising its event, so subscribers already see
        /// the lowered RunningWorkflowCount.
        /// </summary>
        private void OnCompleted(object sender, WorkflowCompletedEventArgs e)
        {
            Finish(e.WorkflowInstance.InstanceId, true);
            if (WorkflowCompleted != null) WorkflowCompleted(this, e);
        }

        private void OnTerminated(object sender, WorkflowTerminatedEventArgs e)
        {
            Finish(e.WorkflowInstance.InstanceId, false);
            if (WorkflowTerminated != null) WorkflowTerminated(this, e);
        }

        private void OnAborted(object sender, WorkflowEventArgs e)
        {
            Finish(e.WorkflowInstance.InstanceId, false);
            if (WorkflowAborted != null) WorkflowAborted(this, e);
        }

        internal void OnTracking(Guid instanceId, TrackingRecord record)
        {
            if (TrackingEvent != null)
                TrackingEvent(this, new TrackingEventArgs(instanceId, record));
        }
    }

    /// <summary>Runs the activities' host work in the application's command context.</summary>
    internal class AutoCADCommandService : IAutoCADCommandService
    {
        /// <summary>
        /// Wraps the activities' callback in the delegate the document manager expects and passes
        /// data through unchanged.
        /// </summary>
        public void ExecuteInAutoCAD(ExecuteInAutoCADCallback callback, object data)
        {
            AcadApp.DocumentManager.ExecuteInApplicationContext(delegate(object d) { callback(d); }, data);
        }
    }

    /// <summary>Tracks every workflow event and every activity status change of every workflow.</summary>
    internal class MapTrackingService : TrackingService
    {
        private readonly MapWorkflowRuntimeService owner;

        public MapTrackingService(MapWorkflowRuntimeService owner)
        {
            this.owner = owner;
        }

        /// <summary>
        /// Matches every workflow event, and every execution status of Activity and of each derived
        /// type, so every step of every workflow reaches the channel. A new profile is built on
        /// each call.
        /// </summary>
        private static TrackingProfile Profile()
        {
            TrackingProfile profile = new TrackingProfile();
            profile.Version = new Version(1, 0);
            WorkflowTrackPoint workflowPoint = new WorkflowTrackPoint();
            foreach (TrackingWorkflowEvent workflowEvent in Enum.GetValues(typeof(TrackingWorkflowEvent)))
                workflowPoint.MatchingLocation.Events.Add(workflowEvent);
            profile.WorkflowTrackPoints.Add(workflowPoint);
            ActivityTrackingLocation location = new ActivityTrackingLocation(typeof(Activity));
            location.MatchDerivedTypes = true;
            foreach (ActivityExecutionStatus status in Enum.GetValues(typeof(ActivityExecutionStatus)))
                location.ExecutionStatusEvents.Add(status);
            ActivityTrackPoint activityPoint = new ActivityTrackPoint();
            activityPoint.MatchingLocations.Add(location);
            profile.ActivityTrackPoints.Add(activityPoint);
            return profile;
        }

        /// <summary>
        /// Every lookup, whether by instance or by type and version, gets an equal full profile.
        /// </summary>
        protected override TrackingProfile GetProfile(Guid workflowInstanceId)
        {
            return Profile();
        }

        protected override TrackingProfile GetProfile(Type workflowType, Version profileVersionId)
        {
            return Profile();
        }

        protected override bool TryGetProfile(Type workflowType, out TrackingProfile profile)
        {
            profile = Profile();
            return true;
        }

        /// <summary>
        /// False tells the runtime the profile has not changed, so it keeps the one it already
        /// holds.
        /// </summary>
        protected override bool TryReloadProfile(Type workflowType, Guid workflowInstanceId, out TrackingProfile profile)
        {
            profile = null;
            return false;
        }

        protected override TrackingChannel GetTrackingChannel(TrackingParameters parameters)
        {
            return new Channel(owner, parameters.InstanceId);
        }

        private class Channel : TrackingChannel
        {
            private readonly MapWorkflowRuntimeService owner;
            private readonly Guid instanceId;

            public Channel(MapWorkflowRuntimeService owner, Guid instanceId)
            {
                this.owner = owner;
                this.instanceId = instanceId;
            }

            protected override void Send(TrackingRecord record)
            {
                owner.OnTracking(instanceId, record);
            }

            /// <summary>
            /// The channel keeps only the owner and an id, so there is nothing to release when an
            /// instance ends.
            /// </summary>
            protected override void InstanceCompletedOrTerminated()
            {
            }
        }
    }
}
