/*
 * Holds one catalog table row as text values keyed by column definition ID, and uses the shared
 * column list to find each column's attribute definition. The first write to a key through the
 * indexer only adds it. Later writes are type-checked. Valid text is stored and marks the row as
 * updated, while invalid text is reported to the last handler of the static DataValidationedEvent.
 * ModifyCellEvent is raised either way. EditStatus holds an Insert status until the row is
 * deleted.
 */
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.DataValidation;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using System;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Globalization;

namespace Autodesk.Aec.Content.CatalogEditor.EditReference.ViewModel
{
    /// <summary>
    /// view model for item in CategoryDefinitionViewModel
    /// </summary>
    public class RowViewModel : UIContextBase
    {
        #region private
        private EditStatus _editStatus;
        private ObservableCollection<PartColumnDefinitionViewModel> _columns;
        /// <summary>
        /// The first indexer write for a key adds it here without validation, status change or
        /// events.
        /// </summary>
        private Dictionary<string, string> _values = new Dictionary<string, string>();
        private CatalogViewModel _catalogViewModel;
        #endregion

        #region public
        /// <summary>
        /// Modification of cell event in row view model
        /// </summary>
        public event EventHandler ModifyCellEvent;
        
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="columns">columns</param>
        /// <param name="catalogViewModel">catalog view model</param>
        public RowViewModel(ObservableCollection<PartColumnDefinitionViewModel> columns, CatalogViewModel catalogViewModel)
        {
            _catalogViewModel = catalogViewModel;
            _columns = columns;
        }  
        #endregion
            
        /// <summary>
        /// Get ID of the part in current row
        /// </summary>
        public int ID
        {
            get
            {
                NumberFormatInfo numberFormatInfo = CultureInfo.CurrentCulture.NumberFormat;
                int result;
                // The first column is read as the part ID. Text that does not parse gives 0, while
                // a missing key throws KeyNotFoundException from the dictionary.
                if (!int.TryParse(_values[_columns[0].DefID], NumberStyles.Any, numberFormatInfo, out result))
                {
                    return 0;
                }

                return result;
            }
        }
        
        /// <summary>
        /// Allow indexers to overload in the RowViewModel.
        ///</summary>
        public string this[string coldefId]
        {
            get
            {
                // An unknown column ID gives null instead of throwing.
                if (_values.ContainsKey(coldefId))
                {
                    return _values[coldefId];
                }

                return null;
            }
            set
            {
                // Only keys that already exist are validated. Rejected text leaves the stored
                // value and EditStatus unchanged.
                if (_values.ContainsKey(coldefId))
                {
                    if (VerifyCellInput(value, coldefId))
                    {
                        _values[coldefId] = value;
                        EditStatus = EditStatus.Update;
                    }
                    else
                    {
                        if (DataValidationedEvent != null)
                        {
                            // Only the last handler subscribed to the static event is called, with
                            // null as its argument data. Earlier subscribers are not invoked.
                            Delegate[] invkList = DataValidationedEvent.GetInvocationList();
                            if (invkList.Length > 0)
                            {
                                DataValidationed dlgLast = invkList.GetValue(invkList.Length - 1) as DataValidationed;
                                dlgLast(this, new DataValidationArgs(null));
                            }
                        }
                    }

                    // Editting has been submitted, update PartModel
                    if (ModifyCellEvent != null)
                    {
                        ModifyCellEvent(this, new EventArgs());
                    }
                }
                else
                {
                    _values.Add(coldefId, value);
                }
            }
        }

        public EditStatus EditStatus 
        {
            get 
            {
                return _editStatus; 
            }  
            set
            { 
                // Delete is always taken. Any other status is ignored once the row is Insert, so a
                // new row stays Insert after later edits set Update.
                if (value == EditStatus.Delete)
                {
                    _editStatus = value;
                }
                else if (_editStatus != EditStatus.Insert)
                {
                    _editStatus = value;
                }
            }
        }

        /// <summary>
        /// verify cell input and popup errors if cell input is invalid.
        /// </summary>
        private bool VerifyCellInput(string inputText, string colDefId)
        {
            // The FId and Id columns skip validation and are always accepted.
            if (string.Equals(colDefId, CaMgdSchemaConstants.FId, StringComparison.Ordinal) ||
                string.Equals(colDefId, CaMgdSchemaConstants.Id, StringComparison.Ordinal))
            {
                return true;
            }

            bool isInputValid = false;
            CaMgdPartAttributeDefinition caMgdPartAttributeDefinition = null;
            foreach (PartColumnDefinitionViewModel column in _columns)
            {
                if (string.Equals(column.DefID, colDefId, StringComparison.Ordinal))
                {
                    caMgdPartAttributeDefinition = column.CaMgdPartAttributeDefinition;
                    break;
                }
            }

            // A column ID that is not in the column list is rejected.
            if (caMgdPartAttributeDefinition == null)
            {
                return isInputValid;
            }

            CaMgdContentAttributeType attrDefType = caMgdPartAttributeDefinition.AttributeType;

            //Check for empty Input
            if (caMgdPartAttributeDefinition.IsRequired)
            {
                if (string.IsNullOrEmpty(inputText))
                {
                    return false;
                }
            }
            else
            {
                if (string.IsNullOrEmpty(inputText))
                {
                    return true;
                }
            }

            NumberFormatInfo numberFormatInfo = CultureInfo.CurrentCulture.NumberFormat;
            // Only checks that the text parses as the column's type in the current culture.
            // Strings and other types are accepted as they are.
            switch (attrDefType)
            {
                case CaMgdContentAttributeType.eDouble:
                    double dResult;
                    isInputValid = (Double.TryParse(inputText, NumberStyles.Any, numberFormatInfo, out dResult));
                    break;
                case CaMgdContentAttributeType.eInteger:
                    int iResult;
                    isInputValid = (Int32.TryParse(inputText, NumberStyles.Any, numberFormatInfo, out iResult));
                    break;
                case CaMgdContentAttributeType.eBoolean:
                    bool bResult;
                    isInputValid = (Boolean.TryParse(inputText, out bResult));
                    break;
                default:
                    isInputValid = true;
                    break;
            }

            return isInputValid;
        }
        
        #region static data member
        /// <summary>
        /// static instance for DataValidationed for event 
        /// </summary>
        public static event DataValidationed DataValidationedEvent;
        #endregion
    }
}
