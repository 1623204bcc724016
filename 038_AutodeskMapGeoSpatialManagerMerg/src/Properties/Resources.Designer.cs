// Strongly typed access to the strings of Properties/Resources.resx.
namespace Autodesk.Map.GeoSpatialManager.MergeTool.Properties
{
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("Autodesk.Map.GeoSpatialManager.MergeTool.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string EditActionNameNew => ResourceManager.GetString("EditActionNameNew", resourceCulture);
        internal static string EditActionNameDeleted => ResourceManager.GetString("EditActionNameDeleted", resourceCulture);
        internal static string EditActionNameModified => ResourceManager.GetString("EditActionNameModified", resourceCulture);
        internal static string MergeToolTitle => ResourceManager.GetString("MergeToolTitle", resourceCulture);
        internal static string MergeChangesCheckingInAllModifications => ResourceManager.GetString("MergeChangesCheckingInAllModifications", resourceCulture);
        internal static string MergeToolConflictsTitle => ResourceManager.GetString("MergeToolConflictsTitle", resourceCulture);
        internal static string MergeToolConflictsMainInstruction => ResourceManager.GetString("MergeToolConflictsMainInstruction", resourceCulture);
        internal static string MergeFeatureError => ResourceManager.GetString("MergeFeatureError", resourceCulture);
        internal static string ConflictTypeDeleted => ResourceManager.GetString("ConflictTypeDeleted", resourceCulture);
        internal static string ConflictTypeModified => ResourceManager.GetString("ConflictTypeModified", resourceCulture);
        internal static string ConflictTypeNone => ResourceManager.GetString("ConflictTypeNone", resourceCulture);
    }
}
