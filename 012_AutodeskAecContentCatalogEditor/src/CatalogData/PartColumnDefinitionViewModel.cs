using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Aec.Content.CatalogEditor.DataValidation;
using Autodesk.Aec.Content.CatalogEditor.Model;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.CatalogData
{
    /// <summary>
    /// View Model for PartAttribute (A column in part table)
    /// </summary>
    public class PartColumnDefinitionViewModel : UIContextBase, IInputValidation, IFormattable
    {
        /// <summary>
        /// Describes one part table column: display name with unit, data type, lookup options and
        /// validation delegated to a PropertyDefinition.
        /// </summary>
        string _industryType;
        string _partType;
        string _displayName;
        CaMgdPartAttributeDefinition _mgdAttrDef;
        PropertyDefinition _mgdAttrPropDef;
        CatalogMediator _catalogMediator;
        List<PropertyReferenceData> _selectItems = new List<PropertyReferenceData>();

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="mgdAttrDef"></param>
        public PartColumnDefinitionViewModel(CaMgdPartAttributeDefinition mgdAttrDef, CatalogMediator catalogMediator, string industryType="", string partType="")
        {
            _industryType = industryType;
            _partType = partType;
            _mgdAttrDef = mgdAttrDef;
            _mgdAttrPropDef = new PropertyDefinition(_mgdAttrDef, _mgdAttrDef.DefaultValue);
            _catalogMediator = catalogMediator;
            // Sets DataType before the boolean branch below reads it.
            CaMgdDataTypeToUIDataType(_mgdAttrDef.AttributeType);

            // Booleans become a two-entry list of True and False strings; optional columns get a
            // leading empty entry with a null ID.
            if (DataType == UIDataType.DATA_BOOLEAN) // force boolean to show true, false
            {
                DataType = UIDataType.DATA_LIST;
                _selectItems.Add(new PropertyReferenceData(true.ToString(), true.ToString()));
                _selectItems.Add(new PropertyReferenceData(false.ToString(), false.ToString()));

                if (!IsRequired)
                {
                    _selectItems.Insert(0, new PropertyReferenceData(null, string.Empty));
                }
            }

            // Reference-key columns are switched to a list and replace any options added above.
            if (mgdAttrDef.IsReferenceKey)
            {
                RefreshReferenceValues();
            }

            string unit = _catalogMediator.GetUnitString(_mgdAttrDef.Unit);
            if (!string.IsNullOrEmpty(unit))
            {
                // For example "Length" with unit "mm" shows as "Length (mm)".
                _displayName = _mgdAttrDef.DisplayName + " (" + unit + ")";
            }
            else
            {
                _displayName = _mgdAttrDef.DisplayName;
            }
        }

        public override string ToString()
        {
            return ToString("", null);
        }

        /// <summary>
        /// Format "*" prefixes required columns with "* "; any other format, null included, returns
        /// the display name.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider)
        {
            string result = DisplayName;
            switch (format)
            {
                case "*":
                    if (IsRequired)
                    {
                        result = string.Format("* {0}", DisplayName);
                    }
                    break;
            }
            return result;
        }

        /// <summary>
        /// Catalog part attribute definition
        /// </summary>
        public CaMgdPartAttributeDefinition CaMgdPartAttributeDefinition
        {
            get { return _mgdAttrDef; }
        }
 
        /// <summary>
        /// Definition ID. The formatting string is "Column Name<tab>Industry Type<tab>Part Type".
        /// <para> or "Column Name<tab>IndustryType". </para> 
        /// </summary>
        public string DefID
        {
            get 
            {
                // Industry type is included only when part type is empty; otherwise both follow,
                // tab separated, even if industry type is empty.
                if (string.IsNullOrEmpty(_partType))
                {
                    if (string.IsNullOrEmpty(_industryType))
                    {
                        return string.Format("{0}", Name); 
                    }
                    else
                    {
                        return string.Format("{0}\t{1}", Name, _industryType); 
                    }
                }
                else
                {
                    return string.Format("{0}\t{1}\t{2}", Name, _industryType, _partType); 
                }
            }
        }

        /// <summary>
        /// Name/DataProperty for binding. 
        /// </summary>
        public string Name
        {
            get { return _mgdAttrDef.ColumnName; }
        }

        /// <summary>
        /// TableName
        /// </summary>
        public string TableName
        {
            get { return _mgdAttrDef.TableName; }
        }

        /// <summary>
        /// Display name with unit
        /// </summary>
        public string DisplayName
        {
            get { return _displayName; }
        }

        /// <summary>
        /// Tooltip description in the dialogs
        /// </summary>
        public string Tooltip
        {
            get { return _mgdAttrDef.Description; }
        }

        /// <summary>
        /// Default/prefered value
        /// </summary>
        public CaMgdContentValue DefaultValue
        {
            get { return _mgdAttrDef.DefaultValue; }
        }

        /// <summary>
        /// UI Data type
        /// </summary>
        public UIDataType DataType { get; private set; }

        /// <summary>
        /// When true, this property is required
        /// </summary>
        public bool IsRequired
        {
            get { return _mgdAttrDef.IsRequired; }
        }

        /// <summary>
        /// When true, this property is read only
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                // The part family name column is always read only, whatever the attribute
                // definition says.
                if (String.Equals(_mgdAttrDef.ColumnName, ConstStringDefinition.PARTFAMILYNAME_COL))
                {
                    return true;
                }
                return _mgdAttrDef.IsReadOnly;
            }
        }

        /// <summary>
        /// Returns list of reference data, empty if Data type is not datalist
        /// </summary>
        public List<PropertyReferenceData> SelectOptions
        {
            get { return this._selectItems; }
        }

        /// <summary>
        /// Get reference value from _selectedItems
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public string GetReferenceData(string value)
        {
            // Ordinal match on ID; null matches the empty optional entry, whose text is the empty
            // string. Returns null for non-list columns or no match.
            if (DataType == UIDataType.DATA_LIST)
            {
                foreach (PropertyReferenceData o in _selectItems)
                {
                    if (String.Equals(value, o.ID, StringComparison.Ordinal))
                    {
                        return o.ReferenceData;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Refresh reference values if (Data Type == UIDataType.DATA_LIST)
        /// </summary>
        public void RefreshReferenceValues()
        {
            // Clearing first keeps repeated refreshes from duplicating entries; DataType stays
            // DATA_LIST afterwards.
            _selectItems.Clear();
            DataType = UIDataType.DATA_LIST;
            if (!_mgdAttrDef.IsRequired)
            {
                _selectItems.Add(new PropertyReferenceData(null, string.Empty));
            }
            var refValues = _catalogMediator.GetReferenceValues(_mgdAttrDef);
            foreach (var i in refValues)
            {
                _selectItems.Add(new PropertyReferenceData(i.Key.ToString(), i.Value));
            }
            if (string.Equals(this.Name, ConstStringDefinition.FIDMANUFACTURER_COL))
            {
                // The manufacturer column gets an extra entry with ID "-1" after the lookup
                // values.
                _selectItems.Add(new PropertyReferenceData("-1", Properties.Resources.FidManufacturOpenEditItem));
            }
        }

        /// <summary>
        ///   Map CaMgdContentAttributeType to internal type
        /// </summary>
        /// <param name="attrType"></param>
        /// <returns></returns>
        private void CaMgdDataTypeToUIDataType(CaMgdContentAttributeType attrType)
        {
            // Starts as string so every unlisted type, AutoCAD colour included, is edited as text.
            DataType = UIDataType.DATA_STRING;
            switch (attrType)
            {
                // treat all string type (such as URL, UNC path etc as string)
                case CaMgdContentAttributeType.eDouble: DataType = UIDataType.DATA_DOUBLE; break;
                case CaMgdContentAttributeType.eInteger: DataType = UIDataType.DATA_INT; break;
                case CaMgdContentAttributeType.eAutoCADColor: break;
                case CaMgdContentAttributeType.eBoolean: DataType = UIDataType.DATA_BOOLEAN; break;
            }
        }
        
        #region interface IInputValidation
        /// <summary>
        /// Check if value matches this as criterias
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public bool Validate(string value)
        {
            // Validation uses the attribute definition and its default value; ValidatedValue and
            // LastError reflect the latest call.
            return _mgdAttrPropDef.Validate(value);
        }

        /// <summary>
        /// Result of validated string
        /// </summary>
        public string ValidatedValue
        {
            get { return _mgdAttrPropDef.ValidatedValue; }
        }

        public string LastError
        {
            get { return _mgdAttrPropDef.LastError; }
        }
        #endregion
    }
}
