/*
 * Groups the option enums used by the export view models, and ViewModelString wraps a single
 * string that raises a change notice when it changes. ExportViewModel stores ExportFileType and
 * XREFOption in the settings as integers, so their numeric values must stay stable.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Publishing;
using Autodesk.Civil.AeccExportToDwgDgn.Properties;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
using Autodesk.Civil.AeccExportToDwgDgn.Controls;
using Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    public class ViewModelEnum : ViewModelBase
    {
        #region Enum Members
        /// <summary>
        /// The numbers are explicit and not in declaration order, so conversions to and from int
        /// must use these values rather than positions.
        /// </summary>
        public enum DwgVersion
        {
            Current = 0,
            AutoCAD2013 = 11,
            AutoCAD2010 = 1,
            AutoCAD2007 = 2,
            AutoCAD2004 = 3,
            AutoCAD2000 = 4,
        }
        public enum AcadColorBookRemapOption
        {
            UseAcadColorBookColor = 0,
            UseRgbColor = 1,
            UseAcadColorIndex = 2,
        }
        /// <summary>
        /// Implicitly 0 and 1; reordering these members would change what saved settings mean.
        /// </summary>
        public enum ExportFileType
        {
            ExAutoCAD,
            ExDgn,
        }
        public enum DgnVersion
        {
            V7,
            V8
        }
        public enum DgnConversionUnits
        {
            Master,
            Sub
        }
        /// <summary>
        /// Fixed values, because saved settings hold this option as a number; UseAecOption sits far
        /// apart and is not among the choices ExportViewModel offers.
        /// </summary>
        public enum XREFOption
        {
            Ignore = 0,
            Detach = 1,
            Bind = 2,
            BindInsert = 3,
            BindExplode = 4,
            BindInsertExplode = 5,

            UseAecOption = 1000,
        }

        #endregion
    }

    public class ViewModelString : ViewModelBase
    {
        string _valueString = string.Empty;

        public ViewModelString()
        {
        }

        public ViewModelString(string inValue)
        {
            ValueString = inValue;
        }

        public string ValueString
        {
            get
            {
                return _valueString;
            }
            set
            {
                // Only a real change raises a notice; the constructor's assignment also goes
                // through here, but nobody is subscribed yet.
                if (_valueString != value)
                {
                    _valueString = value;
                    NotifyPropertyChanged("ValueString");
                }
            }
        }
    }
}
