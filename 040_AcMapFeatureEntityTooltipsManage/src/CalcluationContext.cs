/*
 * Holds the settings for the tooltips dialog's calculation button: add or manage mode, feature
 * source path, schema and class names, extension name, layer handle, and button text and image.
 * The constructor starts in add mode with empty strings.
 */
namespace AcMapFeatureEntityTooltipsManager
{
    public class CalcluationContext
    {
        public CalcluationContext()
        {
            IsAdd = true;
            FeatureResourceIdName = string.Empty;
            SchemaName = string.Empty;
            FeatureClassName = string.Empty;
            ExtensionName = string.Empty;
            LayerHandle = string.Empty;
            ButtonText = string.Empty;
        }
        public bool IsAdd { get; set; }
        public string FeatureResourceIdName { get; set; }
        public string SchemaName { get; set; }
        public string FeatureClassName { get; set; }
        public string ExtensionName { get; set; }
        public string LayerHandle { get; set; }
        public string ButtonText { get; set; }
        /// <summary>
        /// ButtonImage is the only property without a constructor default, so it stays null until
        /// set.
        /// </summary>
        public string ButtonImage { get; set; }
    }
}
