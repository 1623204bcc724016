/*
 * Holds what the progress window shows during an export: three lines of text, a progress value,
 * which buttons are enabled and whether error details are visible. Most setters raise a change
 * notice on every assignment, even an unchanged one. CanceledByUser differs: it notices only real
 * changes and also forwards every value to the linked ExportViewModel. Failed file names collect
 * in a static list shared by all instances and are handed out only as copies. Closing is requested
 * by raising a change for the name CloseProgressWindow, which no property carries.
 */
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Publishing;
using Autodesk.Civil.AeccExportToDwgDgn.Properties;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
using Autodesk.Civil.AeccExportToDwgDgn.Controls;
using Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    public class ProgressViewModel : ViewModelBase
    {

        /// <summary>
        /// Not a property name: NotifyCloseProgressWindow raises it so that a listener can close
        /// the window by matching this string.
        /// </summary>
        public static readonly string CloseProgressWindowPropertyName = "CloseProgressWindow";

        /// <summary>
        /// Static, so failures accumulate across instances until ClearFailedFileList empties it.
        /// </summary>
        static List<string> _exportFailedFileList = new List<string>();

        ExportViewModel _notifyExportViewModel = null;

        /// <summary>
        /// Starts as the progress message formatted with an empty file name.
        /// </summary>
        string _info1 = string.Format(Properties.Resources.ProgressingFileInfo, string.Empty);

        string _info2 = string.Empty;
        string _info3 = string.Empty;

        bool _canceledByUser = false;

        double _progressValue = 0.0;

        bool _okButtonIsEnabled = false;
        bool _cancelButtonIsEnabled = true;

        bool _errorInfoIsVisible = false;

        public ProgressViewModel()
        {

        }

        /// <summary>
        /// Links the export model and clears cancellation; because the setter forwards, the linked
        /// model's CanceledByUser also becomes false.
        /// </summary>
        public void Reset(ExportViewModel exVM)
        {
            _notifyExportViewModel = exVM;
            CanceledByUser = false;
        }

        public ExportViewModel NotifyExportViewModel
        {
            get
            {
                return _notifyExportViewModel;
            }
            set
            {
                _notifyExportViewModel = value;
            }
        }

        public string Info1
        {
            get
            {
                return _info1;
            }
            set
            {
                _info1 = value;
                NotifyPropertyChanged("Info1");
            }
        }

        public string Info2
        {
            get
            {
                return _info2;
            }
            set
            {
                _info2 = value;
                NotifyPropertyChanged("Info2");
            }
        }

        public string Info3
        {
            get
            {
                return _info3;
            }
            set
            {
                _info3 = value;
                NotifyPropertyChanged("Info3");
            }
        }

        public bool CanceledByUser
        {
            get { return _canceledByUser; }
            set
            {
                if (_canceledByUser != value)
                {
                    _canceledByUser = value;
                    NotifyPropertyChanged("CanceledByUser");
                }

                // Forwarded even when the value did not change, which keeps the export model in
                // step; skipped when no export model is linked.
                if (NotifyExportViewModel != null)
                {
                    NotifyExportViewModel.CanceledByUser = value;
                }
            }
        }

        public double ProgressValue
        {
            get
            {
                return _progressValue;
            }
            set
            {
                _progressValue = value;
                NotifyPropertyChanged("ProgressValue");
            }
        }

        public bool OKButtonIsEnabled
        {
            get
            {
                return _okButtonIsEnabled;
            }

            set
            {
                _okButtonIsEnabled = value;
                NotifyPropertyChanged("OKButtonIsEnabled");
            }
        }

        public bool CancelButtonIsEnabled
        {
            get
            {
                return _cancelButtonIsEnabled;
            }

            set
            {
                _cancelButtonIsEnabled = value;
                NotifyPropertyChanged("CancelButtonIsEnabled");
            }
        }

        public bool ErrorInfoIsVisible
        {
            get
            {
                return _errorInfoIsVisible;
            }

            set
            {
                _errorInfoIsVisible = value;
                NotifyPropertyChanged("ErrorInfoIsVisible");
            }
        }

        public void NotifyCloseProgressWindow()
        {
            NotifyPropertyChanged(CloseProgressWindowPropertyName);
        }

        /// <summary>
        /// Returns a new copy on each read, so callers may change it freely. The setter discards
        /// its value, and the stored list changes only through AddFailedFile and
        /// ClearFailedFileList.
        /// </summary>
        public List<string> ExportFailedFileList
        {
            get
            {
                List<string> errList = new List<string>(_exportFailedFileList);
                return errList;
            }
            set
            {
            }
        }

        public void ClearFailedFileList()
        {
            _exportFailedFileList.Clear();
            NotifyPropertyChanged("ExportFailedFileList");
        }

        public void AddFailedFile(string failedFile)
        {
            _exportFailedFileList.Add(failedFile);
            NotifyPropertyChanged("ExportFailedFileList");
        }

        /// <summary>
        /// Reads the count directly, without the copy that the public property makes.
        /// </summary>
        internal int ExportFailedFileListCount
        {
            get { return _exportFailedFileList.Count; }
        }
    }
}
