/*
 * Pairs one part attribute definition with its content value and a validator that
 * InputValidationFactory picks for that definition.
 */
namespace Autodesk.Aec.Content.CatalogEditor.Model
{
    using Autodesk.Aec.Content.CatalogEditor.DataValidation;

    public class PropertyDefinition 
    {
        /// <summary>
        /// Null when the factory returns no validator for the definition. In that case Validate
        /// accepts every value, and ValidatedValue and LastError are empty strings.
        /// </summary>
        private IInputValidation _inputValidator;

        public PropertyDefinition(CaMgdPartAttributeDefinition attrDefinition, CaMgdContentValue value)
        {
            Definition = attrDefinition;
            ColumnValue = value;
            _inputValidator = InputValidationFactory.CreateInputValidator(attrDefinition);
        }
        
        public bool Validate(string value)
        {
            if (_inputValidator == null)
            {
                return true;
            }
            return _inputValidator.Validate(value);
        }

        public string ValidatedValue
        {
            get
            {
                if (_inputValidator != null)
                {
                    return _inputValidator.ValidatedValue;
                }
                else 
                {
                    return string.Empty;
                }
            }
        }

        public string LastError
        {
            get
            {
                if (_inputValidator != null)
                {
                    return _inputValidator.LastError; 
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        public CaMgdPartAttributeDefinition Definition
        {
            get;
            private set;
        }

        public CaMgdContentValue ColumnValue
        {
            get;
            private set;
        }
    }
}
