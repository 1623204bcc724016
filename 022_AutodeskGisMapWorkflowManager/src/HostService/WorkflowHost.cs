/*
 * Hosts a workflow designer in a WPF control: toolbar buttons create, open, save and run a
 * workflow and add or remove activities, a TreeView mirrors the activity tree, and a hosted
 * WinForms PropertyGrid edits the selected activity. All commands share rootActivity, fileName and
 * the modified flag. Each edit goes through Changed, which marks the workflow modified and
 * rebuilds the tree, and New and Open first offer to save unsaved changes. Runs go to the shared
 * MapWorkflowRuntimeService, whose tracking events are appended as tab-separated lines to a status
 * log in the temporary folder. StatusLogForm reads such a log back and passes the activity name of
 * a double-clicked line to a callback.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms.Integration;
using System.Workflow.ComponentModel;
using System.Workflow.Runtime;
using System.Workflow.Runtime.Tracking;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Infrastructure;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services.Core;
using Autodesk.Gis.Map.Workflow.Services.FileSystem;
using Autodesk.Gis.Map.Workflow.Services.Runtime;
using Autodesk.Gis.Map.Workflow.Services.UserInputControls;

namespace Autodesk.Gis.Map.Workflow.HostService
{
    public class WorkflowDesignEventArgs : EventArgs
    {
        public WorkflowDesignEventArgs(string title, string fileName)
        {
            Title = title;
            FileName = fileName;
        }

        public string Title { get; private set; }
        public string FileName { get; private set; }
    }

    public class LastUsedPathEventArgs : EventArgs
    {
        public LastUsedPathEventArgs(string lastUsedPath) { LastUsedPath = lastUsedPath; }
        public string LastUsedPath { get; private set; }
    }

    public class DisplayLogFileEventArgs : EventArgs
    {
        public DisplayLogFileEventArgs(string logFilePath) { LogFilePath = logFilePath; }
        public string LogFilePath { get; private set; }
    }

    /// <summary>
    /// The workflow designer shown in the palette: it holds the workflow being edited (its
    /// activities as a tree, the selected activity's properties, a toolbox of the map activities),
    /// opens, saves and runs it, and writes each run's status log.
    /// </summary>
    public class WorkflowHost : UserControl
    {
        public delegate void WorkflowDesignEventHandler(object sender, WorkflowDesignEventArgs e);
        public delegate void LastUsedPathEventHandler(object sender, LastUsedPathEventArgs e);
        public delegate void WorkflowHelpEventHandler(object sender, EventArgs e);
        public delegate void WorkflowDisplayLogFileEventHandler(object sender, DisplayLogFileEventArgs e);

        public event WorkflowDesignEventHandler OnWorkflowCreated;
        public event WorkflowDesignEventHandler OnWorkflowOpened;
        public event WorkflowDesignEventHandler OnWorkflowSaved;
        /// <summary>
        /// Raised only when a run writes a temporary copy; the args carry that copy's path, not the
        /// workflow's file.
        /// </summary>
        public event WorkflowDesignEventHandler OnWorkflowSavedIntermediate;
        public event LastUsedPathEventHandler OnLastUsedPathChanged;
        public event WorkflowHelpEventHandler OnWorkflowHelp;
        public event WorkflowHelpEventHandler OnWorkflowLearnMore;
        public event WorkflowDisplayLogFileEventHandler OnWorkflowDisplayLogFile;

        private readonly TreeView tree = new TreeView();
        private readonly System.Windows.Forms.PropertyGrid properties = new System.Windows.Forms.PropertyGrid();
        private readonly ComboBox toolbox = new ComboBox();
        private readonly TextBlock status = new TextBlock();
        /// <summary>
        /// Null means no workflow is loaded, and most commands return at once without one.
        /// </summary>
        private Activity rootActivity;
        /// <summary>
        /// Stays null until the workflow is opened or saved under a name; while it is null, Save
        /// falls back to Save As and Title falls back to the activity name.
        /// </summary>
        private string fileName;
        /// <summary>
        /// Changed sets this, and New, Open and Save clear it. It decides whether New and Open ask
        /// to save and whether Run uses a temporary copy.
        /// </summary>
        private bool modified;
        private string lastUsedPath;

        public WorkflowHost()
        {
            DockPanel panel = new DockPanel();
            ToolBar bar = new ToolBar();
            AddButton(bar, "New", delegate { NewWorkflow(); });
            AddButton(bar, "Open", delegate { OpenWorkflow(); });
            AddButton(bar, "Save", delegate { SaveWorkflowDefinition(); });
            AddButton(bar, "SaveAs", delegate { SaveAsWorkflowDefinition(); });
            AddButton(bar, "Run", delegate { RunWorkflow(); });
            // LogFilePath is null until the current workflow has been run once.
            AddButton(bar, "ViewLog", delegate { if (OnWorkflowDisplayLogFile != null) OnWorkflowDisplayLogFile(this, new DisplayLogFileEventArgs(LogFilePath)); });
            AddButton(bar, "Help", delegate { if (OnWorkflowHelp != null) OnWorkflowHelp(this, EventArgs.Empty); });
            AddButton(bar, "LearnMore", delegate { if (OnWorkflowLearnMore != null) OnWorkflowLearnMore(this, EventArgs.Empty); });
            toolbox.MinWidth = 160;
            // Items are Type objects, so the toolbox lists each type by its Name.
            toolbox.DisplayMemberPath = "Name";
            foreach (Type type in ToolboxActivities()) toolbox.Items.Add(type);
            bar.Items.Add(toolbox);
            // With no toolbox selection, AddActivity gets null and does nothing.
            AddButton(bar, "AddActivity", delegate { AddActivity(toolbox.SelectedItem as Type); });
            AddButton(bar, "RemoveActivity", delegate { RemoveSelectedActivity(); });
            DockPanel.SetDock(bar, Dock.Top);
            DockPanel.SetDock(status, Dock.Bottom);
            panel.Children.Add(bar);
            panel.Children.Add(status);
            Grid grid = new Grid();
            grid.ColumnDefinitions.Add(new ColumnDefinition());
            grid.ColumnDefinitions.Add(new ColumnDefinition());
            // The PropertyGrid is a WinForms control, so it is hosted in a WindowsFormsHost in the
            // second column, while the tree stays in the first.
            WindowsFormsHost propertyHost = new WindowsFormsHost { Child = properties };
            Grid.SetColumn(propertyHost, 1);
            grid.Children.Add(tree);
            grid.Children.Add(propertyHost);
            panel.Children.Add(grid);
            Content = panel;

            // With no tree node selected, SelectedActivity falls back to the root, so the grid
            // shows the workflow itself.
            tree.SelectedItemChanged += delegate { properties.SelectedObject = SelectedActivity; };
            tree.MouseDoubleClick += delegate
            {
                MapSequence activity = SelectedActivity as MapSequence;
                // Changed is called only when the editor reports success; OverlayWizard, for
                // example, reports it only when both layers and the output file are set.
                if (activity != null && activity.IsInputEditorSupported() && activity.ShowInputEditor())
                    Changed();
            };
            properties.PropertyValueChanged += delegate { Changed(); };

            // The runtime is shared, so the status text and the log follow any workflow it runs,
            // not only ones started here.
            MapWorkflowRuntimeService runtime = MapWorkflowRuntimeService.GetInstance();
            runtime.TrackingEvent += OnTracking;
            runtime.WorkflowCompleted += delegate { StatusText = LocalizedStrings.GetString("WorkflowCompleted"); };
            // The terminated message is the localized format filled with the exception's message.
            runtime.WorkflowTerminated += delegate(object sender, WorkflowTerminatedEventArgs e) { StatusText = string.Format(LocalizedStrings.GetString("WorkflowTerminated"), e.Exception.Message); };
            runtime.WorkflowAborted += delegate { StatusText = LocalizedStrings.GetString("WorkflowAborted"); };
        }

        /// <summary>The palette's window, owner of the dialogs the host opens.</summary>
        public IntPtr ParentHandle { get; set; }

        public string LastUsedPath
        {
            get { return lastUsedPath; }
            set { lastUsedPath = value; }
        }

        public bool IsWorkflowLoaded
        {
            get { return rootActivity != null; }
        }

        /// <summary>The outcome of the last run.</summary>
        public string StatusText
        {
            get { return status.Text; }
            private set { status.Text = value; }
        }

        /// <summary>The status log of the current workflow's runs.</summary>
        public string LogFilePath { get; private set; }

        public Activity RootActivity
        {
            get { return rootActivity; }
        }

        private string Title
        {
            // A file named Import.xoml gives "Import"; without a file the root activity's name is
            // used, so Title needs a loaded workflow. It also names a run's temporary copy and
            // log.
            get { return fileName != null ? Path.GetFileNameWithoutExtension(fileName) : rootActivity.Name; }
        }

        private System.Windows.Forms.IWin32Window Owner
        {
            // Without a handle, the dialogs get no owner.
            get { return ParentHandle == IntPtr.Zero ? null : new HandleOwner(ParentHandle); }
        }

        public void NewWorkflow()
        {
            // Declining the prompt doesn't cancel the command: the old workflow and its unsaved
            // changes are discarded.
            SaveWorkflowDefinitionWithPrompt();
            // The root's type comes from the workflow options, so New builds whatever type is set
            // there.
            rootActivity = (Activity)Activator.CreateInstance(WorkflowOptionsManager.Instance.Options.WorkflowType);
            rootActivity.Name = LocalizedStrings.GetString("NewWorkflowName");
            fileName = null;
            modified = false;
            LogFilePath = null;
            Refresh();
            if (OnWorkflowCreated != null)
                OnWorkflowCreated(this, new WorkflowDesignEventArgs(Title, null));
        }

        public void OpenWorkflow()
        {
            using (System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog())
            {
                dialog.Filter = LocalizedStrings.GetString("WorkflowFileFilter");
                dialog.InitialDirectory = LastUsedPath;
                if (dialog.ShowDialog(Owner) == System.Windows.Forms.DialogResult.OK)
                    OpenWorkflow(dialog.FileName);
            }
        }

        public void OpenWorkflow(string workflowFile)
        {
            // Reopening the same file, compared ignoring case, skips the prompt, so that file's
            // unsaved edits are dropped without asking.
            if (rootActivity != null && !string.Equals(workflowFile, fileName, StringComparison.OrdinalIgnoreCase))
                SaveWorkflowDefinitionWithPrompt();
            // Activity types are resolved from both the map activity assembly and this one. If
            // deserializing throws, nothing below runs and the previous workflow stays loaded.
            rootActivity = FilerUtil.DeserializeFromMarkup(workflowFile, typeof(MapSequence).Assembly, typeof(WorkflowHost).Assembly);
            fileName = workflowFile;
            modified = false;
            LogFilePath = null;
            // GetFullPath lets a relative file name still yield a folder.
            SetLastUsedPath(Path.GetDirectoryName(Path.GetFullPath(workflowFile)));
            Refresh();
            if (OnWorkflowOpened != null)
                OnWorkflowOpened(this, new WorkflowDesignEventArgs(Title, fileName));
        }

        public void SaveWorkflowDefinition()
        {
            if (rootActivity == null)
                return;
            if (fileName == null)
            {
                // Save As sets fileName and calls back here. Cancelling it leaves fileName null
                // and nothing written, so answering Yes to the New prompt for a never-saved
                // workflow can still save nothing.
                SaveAsWorkflowDefinition();
                return;
            }
            FilerUtil.SerializeToMarkup(rootActivity, fileName, true);
            modified = false;
            if (OnWorkflowSaved != null)
                OnWorkflowSaved(this, new WorkflowDesignEventArgs(Title, fileName));
        }

        public void SaveAsWorkflowDefinition()
        {
            if (rootActivity == null)
                return;
            using (System.Windows.Forms.SaveFileDialog dialog = new System.Windows.Forms.SaveFileDialog())
            {
                dialog.Filter = LocalizedStrings.GetString("WorkflowFileFilter");
                dialog.InitialDirectory = LastUsedPath;
                dialog.FileName = Title;
                if (dialog.ShowDialog(Owner) != System.Windows.Forms.DialogResult.OK)
                    return;
                fileName = dialog.FileName;
            }
            // The folder of the chosen file becomes the last used path before the save.
            SetLastUsedPath(Path.GetDirectoryName(fileName));
            SaveWorkflowDefinition();
        }

        /// <summary>Asks whether to save a workflow with unsaved changes, and saves it on Yes.</summary>
        public void SaveWorkflowDefinitionWithPrompt()
        {
            if (rootActivity == null || !modified)
                return;
            if (System.Windows.Forms.MessageBox.Show(Owner, string.Format(LocalizedStrings.GetString("SaveChanges"), Title),
                    LocalizedStrings.GetString("WorkflowDesigner"), System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                SaveWorkflowDefinition();
        }

        /// <summary>
        /// Runs the workflow from its file; one with unsaved changes (or never saved) runs from a
        /// copy written to the temporary folder first. The run's status log starts afresh.
        /// </summary>
        public void RunWorkflow()
        {
            if (rootActivity == null)
                return;
            string runFile = fileName;
            // A workflow that was never saved, or has changed since, runs from a copy, so the run
            // sees the edits without touching the saved file. modified stays set because the copy
            // doesn't count as a save.
            if (runFile == null || modified)
            {
                // The copy is named Title.xoml and is overwritten on each run.
                runFile = Path.Combine(Path.GetTempPath(), Title + ".xoml");
                FilerUtil.SerializeToMarkup(rootActivity, runFile, true);
                if (OnWorkflowSavedIntermediate != null)
                    OnWorkflowSavedIntermediate(this, new WorkflowDesignEventArgs(Title, runFile));
            }
            // The log is named Title.Status.log, so workflows with the same title share it. It is
            // emptied before the run starts so that OnTracking appends only this run's lines.
            LogFilePath = Path.Combine(Path.GetTempPath(), Title + ".Status.log");
            File.WriteAllText(LogFilePath, string.Empty);
            StatusText = LocalizedStrings.GetString("WorkflowRunning");
            MapWorkflowRuntimeService.GetInstance().RunWorkflow(runFile, null);
        }

        /// <summary>Writes each tracking record as a line: time, activity (or workflow) and what happened.</summary>
        private void OnTracking(object sender, TrackingEventArgs e)
        {
            // Tracking that arrives with no log path is ignored, such as before any run of the
            // current workflow; New and Open clear the path.
            if (string.IsNullOrEmpty(LogFilePath))
                return;
            ActivityTrackingRecord activityRecord = e.TrackingRecord as ActivityTrackingRecord;
            WorkflowTrackingRecord workflowRecord = e.TrackingRecord as WorkflowTrackingRecord;
            string line = null;
            // Each line holds the sortable date-time, the qualified name and the status, separated
            // by tabs. Workflow records use the root's name, or an empty field when there is no
            // root, which StatusLogForm.QualifiedName reads as no activity. Other kinds of record
            // write nothing.
            if (activityRecord != null)
                line = activityRecord.EventDateTime.ToString("s") + "\t" + activityRecord.QualifiedName + "\t" + activityRecord.ExecutionStatus;
            else if (workflowRecord != null)
                line = workflowRecord.EventDateTime.ToString("s") + "\t" + (rootActivity != null ? rootActivity.QualifiedName : "") + "\t" + workflowRecord.TrackingWorkflowEvent;
            if (line != null)
                File.AppendAllText(LogFilePath, line + Environment.NewLine);
        }

        private void SetLastUsedPath(string path)
        {
            // Unlike the public LastUsedPath setter, this raises OnLastUsedPathChanged.
            lastUsedPath = path;
            if (OnLastUsedPathChanged != null)
                OnLastUsedPathChanged(this, new LastUsedPathEventArgs(path));
        }

        private Activity SelectedActivity
        {
            get
            {
                // Tag holds the activity, set when Node builds the item.
                TreeViewItem item = tree.SelectedItem as TreeViewItem;
                return item == null ? rootActivity : (Activity)item.Tag;
            }
        }

        /// <summary>The map activities offered in the toolbox: those with a toolbox item that are not hidden.</summary>
        internal static IEnumerable<Type> ToolboxActivities()
        {
            // Offers public, non-abstract Activity types from both assemblies that carry a
            // ToolboxItemAttribute, such as Overlay. A VisibleActivityAttribute excludes a type
            // only when its Visible is false, and types without one are offered. The list is
            // sorted by type name.
            return typeof(MapSequence).Assembly.GetTypes().Concat(typeof(WorkflowHost).Assembly.GetTypes())
                .Where(t => typeof(Activity).IsAssignableFrom(t) && !t.IsAbstract && t.IsPublic
                    && Attribute.IsDefined(t, typeof(ToolboxItemAttribute))
                    && !(Attribute.GetCustomAttribute(t, typeof(VisibleActivityAttribute)) is VisibleActivityAttribute v && !v.Visible))
                .OrderBy(t => t.Name);
        }

        /// <summary>Adds a new activity of the type into the selected composite (or after the selected activity).</summary>
        internal void AddActivity(Type activityType)
        {
            if (rootActivity == null || activityType == null)
                return;
            Activity activity = (Activity)Activator.CreateInstance(activityType);
            // The first free number is appended to the type name: with Overlay1 already present, a
            // new Overlay is named Overlay2.
            int n = 1;
            while (rootActivity.GetActivityByName(activityType.Name + n, false) != null) n++;
            activity.Name = activityType.Name + n;
            Activity selected = SelectedActivity;
            CompositeActivity parent = selected as CompositeActivity;
            // A MapSequence counts as a leaf here, as in Node, so new activities go after it
            // rather than inside it. A composite root, and any other selected composite, takes the
            // new child at its end; any other activity gets its new sibling right after it.
            if (parent != null && (selected == rootActivity || !(selected is MapSequence)))
                parent.Activities.Add(activity);
            else
                selected.Parent.Activities.Insert(selected.Parent.Activities.IndexOf(selected) + 1, activity);
            // Refresh rebuilds the tree, so the new activity isn't selected afterwards.
            Changed();
        }

        private void RemoveSelectedActivity()
        {
            Activity selected = SelectedActivity;
            // The root can't be removed.
            if (selected == null || selected == rootActivity)
                return;
            selected.Parent.Activities.Remove(selected);
            Changed();
        }

        private void Changed()
        {
            modified = true;
            Refresh();
        }

        private void Refresh()
        {
            // The whole tree is rebuilt each time, so the selection is lost and the grid returns
            // to the root.
            tree.Items.Clear();
            if (rootActivity != null)
                tree.Items.Add(Node(rootActivity));
            properties.SelectedObject = rootActivity;
        }

        private static TreeViewItem Node(Activity activity)
        {
            MapSequence map = activity as MapSequence;
            // A MapSequence with a display name shows both: DisplayName "Overlay" and Name
            // "Overlay1" give "Overlay (Overlay1)".
            TreeViewItem item = new TreeViewItem { Header = map != null && !string.IsNullOrEmpty(map.DisplayName) ? map.DisplayName + " (" + activity.Name + ")" : activity.Name, Tag = activity, IsExpanded = true };
            CompositeActivity composite = activity as CompositeActivity;
            // Children of a MapSequence are not shown.
            if (composite != null && !(activity is MapSequence))
                foreach (Activity child in composite.Activities)
                    item.Items.Add(Node(child));
            return item;
        }

        private static void AddButton(ToolBar bar, string key, RoutedEventHandler click)
        {
            // The caption is the localized string stored under the key. An exception from a
            // handler is shown as an error message rather than escaping the click.
            Button button = new Button { Content = LocalizedStrings.GetString(key) };
            button.Click += delegate(object sender, RoutedEventArgs e)
            {
                try { click(sender, e); }
                catch (Exception ex) { SimpleUserInteracting.ShowError(ex.Message); }
            };
            bar.Items.Add(button);
        }

        private class HandleOwner : System.Windows.Forms.IWin32Window
        {
            /// <summary>
            /// Wraps a raw window handle so that WinForms dialogs can take it as their owner.
            /// </summary>
            public HandleOwner(IntPtr handle) { Handle = handle; }
            public IntPtr Handle { get; private set; }
        }
    }

    /// <summary>
    /// Receives the qualified name taken from a status log line.
    /// </summary>
    public delegate void ZoomToActivityHandler(object sender, string qualifiedName);

    /// <summary>
    /// Shows a run's status log, a line per event; double-clicking a line asks the designer to show
    /// the activity it names.
    /// </summary>
    public class StatusLogForm : Window
    {
        private readonly ListBox lines = new ListBox();
        private readonly ZoomToActivityHandler zoomToActivity;

        public StatusLogForm(string logFilePath, ZoomToActivityHandler zoomToActivity)
        {
            this.zoomToActivity = zoomToActivity;
            Title = LocalizedStrings.GetString("StatusLog") + " - " + Path.GetFileName(logFilePath);
            Width = 640;
            Height = 400;
            // The file is read once, when the window is built, so later log lines don't appear;
            // empty lines are skipped.
            foreach (string line in File.ReadAllLines(logFilePath))
                if (line.Length > 0) lines.Items.Add(line);
            lines.MouseDoubleClick += delegate
            {
                string name = QualifiedName(lines.SelectedItem as string);
                // Nothing happens for a line without an activity name or when there is no
                // callback.
                if (name != null && this.zoomToActivity != null)
                    this.zoomToActivity(this, name);
            };
            Content = lines;
        }

        /// <summary>The activity named in a log line (its second tab-separated field).</summary>
        internal static string QualifiedName(string line)
        {
            if (line == null) return null;
            string[] fields = line.Split('\t');
            // Needs at least three fields and a non-empty second one: a line of time, Overlay1 and
            // Executing separated by tabs gives "Overlay1", while a workflow line written with no
            // root gives null.
            return fields.Length >= 3 && fields[1].Length > 0 ? fields[1] : null;
        }
    }
}
