using System;
using System.Collections.Generic;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.Model;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    /// <summary>
    /// Properties event args for property changed
    /// </summary>
    public class PropertyDataChangedArgs
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PropertyDataChangedArgs"/> class.
        /// </summary>
        /// <param name="properyName">Property Name</param>
        /// <param name="oldValue">Old Value</param>
        /// <param name="newValue">New Value</param>
        public PropertyDataChangedArgs(string properyName, string oldValue, string newValue)
        {
            this.ProperyName = properyName;
            this.OldValue = oldValue;
            this.NewValue = newValue;
        }

        /// <summary>
        /// Gets or sets the old data value
        /// </summary>
        public string OldValue { get; set; }

        /// <summary>
        /// Gets or sets the modified data value
        /// </summary>
        public string NewValue { get; set; }

        /// <summary>
        /// Gets or sets the modified property name
        /// </summary>
        public string ProperyName { get; set; }
    }

    /// <summary>
    /// Carries the validation message shown when an edit is rejected.
    /// </summary>
    public class DataValidationArgs
    {
        public DataValidationArgs(string warningMsg)
        {
            this.WaringMsg = warningMsg;
        }

        public string WaringMsg
        {
            get;
            private set;
        }
    }

    /// <summary>
    /// Carries the identifier of the reference data dialog to open.
    /// </summary>
    public class ReferenceDataDialogShowArgs
    {
        public ReferenceDataDialogShowArgs(string referenceDataDialogID)
        {
            this.ReferenceDataDialogID = referenceDataDialogID;
        }

        public string ReferenceDataDialogID
        {
            get;
            private set;
        }
    }

    /// <summary>
    /// The view model of properties
    /// </summary>
    public class PropertiesViewModel : UIContextBase
    {
        /// <summary>
        /// The dictionary to storage all Properties
        /// </summary>
        private Dictionary<string, PropertyDefinition> properties;

        /// <summary>
        /// Disable or enable the property changed event
        /// </summary>
        private bool isDisablePropertyChanged;

        /// <summary>
        /// The event to handle modifications on properties data in DataGrid
        /// </summary>
        public event PropertyDataChanged PropertyDataChangedEvent;

        /// <summary>
        /// Static events, so a handler registered on one instance receives notifications from every
        /// instance.
        /// </summary>
        public static event DataValidationed DataValidationedEvent;
        public static event ReferenceDataDialogShown ReferenceDataDialogShownEvent;

        /// <summary>
        /// Initializes a new instance of the <see cref="PropertiesViewModel"/> class.
        /// </summary>
        /// <param name="part">The part</param>
        /// <param name="partAttributes">The definitions of the attributes</param>
        public PropertiesViewModel(CaMgdPart part, CaMgdPartAttributeDefinitionCollection partAttributes)
        {
            // Duplicate column names overwrite earlier entries, so the last definition wins.
            this.properties = new Dictionary<string, PropertyDefinition>();
            for (int i = 0; i < partAttributes.Size; i++)
            {
                this.properties[partAttributes[i].ColumnName] = new PropertyDefinition(partAttributes[i], part[partAttributes[i].ColumnName]);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PropertiesViewModel"/> class.
        /// </summary>
        /// <param name="connectionPoint">The connection point</param>
        /// <param name="partAttributes">The definitions of the attributes</param>
        public PropertiesViewModel(CaMgdConnectionPoint connectionPoint, CaMgdPartAttributeDefinitionCollection partAttributes)
        {
            this.properties = new Dictionary<string, PropertyDefinition>();
            for (int i = 0; i < partAttributes.Size; i++)
            {
                this.properties[partAttributes[i].ColumnName] = new PropertyDefinition(
                    partAttributes[i],
                    connectionPoint[partAttributes[i].ColumnName]);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether disable the property changed event or not
        /// </summary>
        public bool IsDisablePropertyChanged
        {
            get
            {
                return this.isDisablePropertyChanged;
            }

            set
            {
                this.isDisablePropertyChanged = value;
            }
        }

        public bool IsShowValidateDialog
        {
            get;
            set;
        }

        #region public methods

        /// <summary>
        /// Gets property defination
        /// </summary>
        /// <param name="key">Column name</param>
        /// <returns>property value</returns>
        public PropertyDefinition GetPropertyDefinition(string key)
        {
            if (!properties.ContainsKey(key))
            {
                return null;
            }

            return properties[key];
        }

        #endregion

        #region indexers

        /// <summary>
        /// Get a data by index
        /// </summary>
        /// <param name="key">The key of the index</param>
        /// <returns>The data corresponding to the key</returns>
        public string this[string key]
        {
            get
            {
                // Empty string is returned for an unknown key or a null value. Typed formatting is
                // used when a definition exists.
                if (properties.ContainsKey(key) && !properties[key].ColumnValue.IsNull())
                {
                    if (properties[key].Definition != null)
                    {
                        return EditorHelper.CaMgdContentValueToString(properties[key].ColumnValue, properties[key].Definition.AttributeType);
                    }
                    else
                    {
                        return properties[key].ColumnValue.AsString();
                    }
                }
                else
                {
                    return string.Empty;
                }
            }

            set
            {
                // An unknown key is added without a definition, validation or a change event.
                if (!properties.ContainsKey(key))
                {
                    properties[key] = new PropertyDefinition(null, new CaMgdContentValue(value));
                    return;
                }

                // Validation and the change event use the trimmed value. The manufacturer check
                // below compares the untrimmed value.
                var validateValue = string.IsNullOrEmpty(value) ? value : value.Trim();
                PropertyDefinition definition = properties[key];

                string oldData = definition.ColumnValue.AsString();
                string currentData = this[key];

                // The value "-1" in the manufacturer column requests the manufacturer dialog
                // instead of storing anything.
                if (definition.Definition != null &&
                    string.Equals(definition.Definition.ColumnName, ConstStringDefinition.FIDMANUFACTURER_COL, StringComparison.Ordinal) &&
                    string.Equals(value, "-1", StringComparison.Ordinal))
                {
                    if (ReferenceDataDialogShownEvent != null)
                    {
                        ReferenceDataDialogShownEvent(this, new ReferenceDataDialogShowArgs(ConstStringDefinition.MANUFACTURER_DIALOG_ID));
                    }
                    return;
                }

                // Null and empty count as equal, so clearing an already empty cell raises no
                // event.
                if (string.Equals(validateValue, currentData, StringComparison.Ordinal) || (string.IsNullOrEmpty(currentData) && string.IsNullOrEmpty(validateValue)))
                {
                    return;
                }

                //Validate the data to be modified
                if (!definition.Validate(validateValue))
                {
                    if (this.IsShowValidateDialog && DataValidationedEvent != null)
                    {
                        // Only the most recently added handler is called, so the warning is shown
                        // once even when several views subscribe.
                        var invList = DataValidationedEvent.GetInvocationList();
                        if (invList.Length > 0)
                        {
                            var handler = invList.GetValue(invList.Length - 1) as DataValidationed;
                            handler(this, new DataValidationArgs(definition.LastError));
                        }
                    }

                    // A rejected value restores the previous stored value.
                    definition.ColumnValue.Reset(oldData, true);
                    return;
                }

                string newValidatedData = definition.Definition != null ? definition.ValidatedValue : validateValue;
                // The normalized value from validation is stored, while the event reports the
                // trimmed input as the new value.
                definition.ColumnValue.Reset(newValidatedData, true);

                if (PropertyDataChangedEvent != null)
                {
                    PropertyDataChangedEvent(this, new PropertyDataChangedArgs(key, oldData, validateValue));
                }
            }
        }

        #endregion
    }

}
