/*
 * Shared string constants: the imperial and metric template catalog file names, application
 * naming, the drawing and image folder names, and column and dialog identifiers. The fields are
 * static but not readonly, so they can be assigned at run time.
 */
namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    public class ConstStringDefinition
    {
        public static string TEMPLATE_IMPERIAL_CATALOG = "PressurePipesIDMCatalog_Imperial.sqlite";

        public static string TEMPLATE_METRIC_CATALOG = "PressurePipesIDMCatalog_Metric.sqlite";

        public static string COMPANY_AUTODESK = "Autodesk";

        public static string APPLICATION_NAME = "Content Catalog Editor 2014";

        public static string FOLDER_NAME_DWG = "dwg";

        public static string FOLDER_NAME_IMG = "img";

        /// <summary>
        /// Taken from the catalog schema constants. CatalogMediator.GetPartsByPartFamilyName
        /// filters on this column.
        /// </summary>
        public static string PARTFAMILYNAME_COL = CaMgdSchemaConstants.PartFamilyName;

        /// <summary>
        /// GridBindableRowsBehavior matches this column name to drop the option whose ID is "-1".
        /// </summary>
        public static string FIDMANUFACTURER_COL = "FID_MANUFACTURER";

        public static string MANUFACTURER_DIALOG_ID = "IM_MANUFACTURER";
    }
}
