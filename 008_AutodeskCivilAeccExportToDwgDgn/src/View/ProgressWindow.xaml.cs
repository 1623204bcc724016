/*
 * Code-behind of the progress window, bound to the ProgressViewModel in its DataContext. It
 * follows the model's PropertyChanged: a close request closes the window, and a change of
 * ErrorInfoIsVisible shows or hides the error parts. Both reactions are posted through the
 * Dispatcher, so they run on the window's thread whichever thread raises the event. Cancel does
 * not close the window; it sets a flag on the model and shows the canceling text.
 */
using System.ComponentModel;
using System.Windows;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;

namespace Autodesk.Civil.AeccExportToDwgDgn.View
{
    /// <summary>
    /// Shows the export's progress (ProgressViewModel): the file being exported, the count, the
    /// failed files; Cancel asks the export to stop, OK closes the window once it has ended.
    /// </summary>
    public partial class ProgressWindow : Window
    {
        public ProgressWindow()
        {
            InitializeComponent();
            Title = Properties.Resources.ExportInfoWindowTitle;
            // The handler moves from the old model to the new one, so only the current model
            // drives the window, and the error panel is refreshed at once for the new model.
            DataContextChanged += (s, e) =>
            {
                ProgressViewModel oldModel = e.OldValue as ProgressViewModel;
                if (oldModel != null) oldModel.PropertyChanged -= Model_PropertyChanged;
                ProgressViewModel newModel = e.NewValue as ProgressViewModel;
                if (newModel != null) newModel.PropertyChanged += Model_PropertyChanged;
                UpdateErrorInfo();
            };
        }

        private ProgressViewModel Model
        {
            get { return DataContext as ProgressViewModel; }
        }

        private void Model_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == ProgressViewModel.CloseProgressWindowPropertyName)
            {
                // BeginInvoke queues the close on the UI thread without blocking the thread that
                // raised the event.
                Dispatcher.BeginInvoke(new System.Action(Close));
            }
            else if (e.PropertyName == "ErrorInfoIsVisible")
            {
                Dispatcher.BeginInvoke(new System.Action(UpdateErrorInfo));
            }
        }

        private void UpdateErrorInfo()
        {
            // The error text and the failed-file list are shown or hidden together; with no model
            // both are collapsed.
            Visibility visibility = (Model != null && Model.ErrorInfoIsVisible) ? Visibility.Visible : Visibility.Collapsed;
            ErrorInfo.Visibility = visibility;
            FailedFiles.Visibility = visibility;
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void Cancel_Click(object sender, RoutedEventArgs e)
        {
            if (Model != null)
            {
                // Only the flag and the message change here; the window closes later, on the
                // model's close request or on OK.
                Model.CanceledByUser = true;
                Model.Info1 = Properties.Resources.IsCanceling;
            }
        }
    }
}
