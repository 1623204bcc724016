/*
 * Shows a task dialog of command links for one conflicting output file and turns the button
 * pressed into a FileConflictsOption. The caller passes the size and time already formatted as
 * text, and the free name to use for keeping both, which the third link shows. The optional check
 * box returns through the out parameter, so the caller can reuse the choice for the remaining
 * conflicts.
 */
using System.IO;
using Autodesk.Windows;

namespace Autodesk.Civil.AeccExportToDwgDgn.View
{
    /// <summary>
    /// Asks what to do with an output file that already exists: replace it, skip it, keep both
    /// (under the given free name) or cancel; optionally for all remaining conflicts.
    /// </summary>
    public class FileConflictsTaskDialog
    {
        public enum FileConflictsOption
        {
            ExportAndReplace,
            DonotExport,
            ExportKeepBoth,
            CancelExport,
        }

        /// <summary>
        /// Custom button IDs, kept apart from the common Cancel button's result.
        /// </summary>
        private const int ReplaceButtonId = 1001;
        private const int DonotExportButtonId = 1002;
        private const int KeepBothButtonId = 1003;

        private readonly string _fileName;
        private readonly string _fileSize;
        private readonly string _modifiedTime;
        private readonly string _keepBothFileName;
        private readonly bool _showApplyToAll;

        public FileConflictsTaskDialog(string fileName, string fileSize, string modifiedTime, string keepBothFileName, bool showApplyToAll)
        {
            _fileName = fileName;
            _fileSize = fileSize;
            _modifiedTime = modifiedTime;
            _keepBothFileName = keepBothFileName;
            _showApplyToAll = showApplyToAll;
        }

        public FileConflictsOption ShowDialog(out bool applyToAll)
        {
            // With AllowDialogCancellation, Esc and the close box also end the dialog, and their
            // result matches none of the three custom IDs.
            TaskDialog dialog = new TaskDialog
            {
                WindowTitle = Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING,
                MainInstruction = Path.GetFileName(_fileName),
                ContentText = Properties.Resources.TaskDialogFCContentText + "\n" + _fileName + "\n" + _fileSize + ", " + _modifiedTime,
                MainIcon = TaskDialogIcon.Warning,
                UseCommandLinks = true,
                AllowDialogCancellation = true,
                CommonButtons = TaskDialogCommonButtons.Cancel,
                DefaultButton = ReplaceButtonId,
                VerificationText = _showApplyToAll ? "Do this for all conflicts" : null,
            };
            dialog.Buttons.Add(new TaskDialogButton(ReplaceButtonId, "Export and replace"));
            dialog.Buttons.Add(new TaskDialogButton(DonotExportButtonId, "Don't export"));
            dialog.Buttons.Add(new TaskDialogButton(KeepBothButtonId, Properties.Resources.TaskDialogFCButton3Text + "\n" + Path.GetFileName(_keepBothFileName)));
            int result = dialog.Show();
            // The check box counts only when it was shown.
            applyToAll = _showApplyToAll && dialog.VerificationFlagChecked;
            switch (result)
            {
                case ReplaceButtonId: return FileConflictsOption.ExportAndReplace;
                case DonotExportButtonId: return FileConflictsOption.DonotExport;
                case KeepBothButtonId: return FileConflictsOption.ExportKeepBoth;
                // Any other result, including Cancel, Esc and the close box, cancels the whole
                // export.
                default: return FileConflictsOption.CancelExport;
            }
        }
    }
}
