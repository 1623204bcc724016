/*
 * Small WPF windows and helpers for the workflow manager: a layer picker, and a window that
 * chooses a folder of test workflows and writes their base logs. It also hands work to the print
 * layout plug-in's command and locates the host's help file. The windows build their controls in
 * code and take their captions from LocalizedStrings.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services.Runtime;

namespace Autodesk.Gis.Map.Workflow.Manager
{
    /// <summary>Lets the user pick one layer from a list of layer names.</summary>
    public class LayerList : Window
    {
        private readonly ListBox list = new ListBox();

        public LayerList(ArrayList layerNames)
        {
            Title = LocalizedStrings.GetString("SelectLayer");
            Width = 300;
            Height = 320;
            foreach (object name in layerNames) list.Items.Add(name);
            // The first name is preselected, so OK accepts it unless the list is empty.
            if (list.Items.Count > 0) list.SelectedIndex = 0;
            Button ok = new Button { Content = LocalizedStrings.GetString("OK"), IsDefault = true, Width = 75, Margin = new Thickness(6), HorizontalAlignment = HorizontalAlignment.Right };
            // Setting DialogResult closes a window shown as a dialog; with no selection, OK closes
            // it with false.
            ok.Click += delegate { DialogResult = list.SelectedItem != null; };
            // A double-click accepts the selected item as OK does; with nothing selected it does
            // nothing.
            list.MouseDoubleClick += delegate { if (list.SelectedItem != null) DialogResult = true; };
            DockPanel panel = new DockPanel();
            // The button docks at the bottom, and the list, added last, fills the rest of the
            // panel.
            DockPanel.SetDock(ok, Dock.Bottom);
            panel.Children.Add(ok);
            panel.Children.Add(list);
            Content = panel;
        }

        public string SelectedName
        {
            // Null when nothing is selected or when the selected item is not a string.
            get { return list.SelectedItem as string; }
        }
    }
}

namespace Autodesk.Gis.Map.Workflow.Manager.PrintLayout
{
    public static class PrintLayoutCommands
    {
        /// <summary>
        /// Managing the maps of the layout viewports is the print layout plug-in's job: its command
        /// that associates a viewport with a map runs next on the command line.
        /// </summary>
        public static void ManageMapsInVPs()
        {
            Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                throw new ApplicationException(LocalizedStrings.GetString("NoActiveDocument"));
            // The newline ends the command name like Enter; the flags activate the document and
            // echo the command.
            doc.SendStringToExecute("MAPASSOCVPWITHMAP\n", true, false, true);
        }
    }
}

namespace Autodesk.Gis.Map.Utilities
{
    public static class AcMapUtil
    {
        /// <summary>The host's context help file, in the Help folder beside the host program.</summary>
        public static string GetContextHelpFile()
        {
            string host = Process.GetCurrentProcess().MainModule.FileName;
            // Example: a host program in folder D gives D\Help\acmap.chm; whether the file exists
            // is not checked.
            return Path.GetDirectoryName(host) + "\\Help\\acmap.chm";
        }
    }
}

namespace WorkflowTestManager
{
    /// <summary>
    /// The workflow test manager: a folder of test workflows (.xoml), and whether to run them now to
    /// write each one's base log (name.BaseLog.log, with its trace and its PASS or FAIL line).
    /// </summary>
    public class TestManagerWindow : Window
    {
        private readonly TextBox folder = new TextBox { MinWidth = 300 };
        private readonly CheckBox generate = new CheckBox { Content = LocalizedStrings.GetString("GenerateBaseLogs"), Margin = new Thickness(0, 6, 0, 6) };

        public TestManagerWindow()
        {
            Title = LocalizedStrings.GetString("WorkflowTestManager");
            SizeToContent = SizeToContent.WidthAndHeight;
            // Starts at the folder the workflow commands used last.
            folder.Text = Autodesk.Gis.Map.Workflow.Services.Core.WorkflowCmdStorage.LastUsedDirectory;
            StackPanel panel = new StackPanel { Margin = new Thickness(8) };
            panel.Children.Add(new Label { Content = LocalizedStrings.GetString("TestFolder") });
            panel.Children.Add(folder);
            panel.Children.Add(generate);
            StackPanel buttons = new StackPanel { Orientation = Orientation.Horizontal, HorizontalAlignment = HorizontalAlignment.Right };
            Button ok = new Button { Content = LocalizedStrings.GetString("OK"), IsDefault = true, Width = 75, Margin = new Thickness(0, 0, 6, 0) };
            Button cancel = new Button { Content = LocalizedStrings.GetString("Cancel"), IsCancel = true, Width = 75 };
            // OK accepts only an existing folder; otherwise the dialog closes with false.
            ok.Click += delegate { DialogResult = Directory.Exists(folder.Text); };
            buttons.Children.Add(ok);
            buttons.Children.Add(cancel);
            panel.Children.Add(buttons);
            Content = panel;
        }

        public string TestFolder
        {
            get { return folder.Text; }
            set { folder.Text = value; }
        }

        public bool NeedToGenerateBaseLog
        {
            // A cancelled dialog never asks for base logs, whatever the box shows.
            get { return DialogResult == true && generate.IsChecked == true; }
        }

        /// <summary>Runs each workflow of the folder and writes its base log.</summary>
        public void RunWorkflowToGenerateBaseLogFiles()
        {
            foreach (string workflow in Directory.GetFiles(TestFolder, "*.xoml"))
            {
                // Example: Roads.xoml gets Roads.BaseLog.log beside it, and FileMode.Create
                // replaces a log from an earlier run.
                string logPath = Path.Combine(TestFolder, Path.GetFileNameWithoutExtension(workflow) + ".BaseLog.log");
                using (FileStream stream = new FileStream(logPath, FileMode.Create))
                {
                    TextWriterTraceListener listener = new TextWriterTraceListener(stream, "BaseLogListener");
                    // The listener joins the process-wide Trace listeners, so anything any code
                    // traces during this run lands in this log.
                    Trace.Listeners.Add(listener);
                    try
                    {
                        Trace.WriteLine("Beginning execution of " + Path.GetFileName(workflow), "Info");
                        bool passed;
                        try
                        {
                            // An error in one workflow, such as a failed validation, is logged and
                            // counted as FAIL, and the loop goes on to the next file.
                            passed = MapWorkflowRuntimeService.GetInstance().RunWorkflow(workflow, null);
                        }
                        catch (Exception ex)
                        {
                            Trace.WriteLine(ex.Message, "Result");
                            passed = false;
                        }
                        Trace.WriteLine((passed ? "PASS: Workflow " : "FAIL: Workflow ") + Path.GetFileName(workflow), "Result");
                        // Flushed before the listener is removed, so buffered lines reach the
                        // file.
                        Trace.Flush();
                    }
                    finally
                    {
                        // Removing the listener in finally keeps one workflow's trace out of the
                        // next log, even when writing fails.
                        Trace.Listeners.Remove(listener);
                        listener.Close();
                    }
                }
            }
        }
    }
}
