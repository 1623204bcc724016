// Strongly typed access to the strings of Properties/Resources.resx.
namespace Autodesk.Gis.Map.PointCloud.UI.Properties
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
                    resourceMan = new global::System.Resources.ResourceManager("Autodesk.Gis.Map.PointCloud.UI.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static string PointCloudTitle => ResourceManager.GetString("PointCloudTitle", resourceCulture);
        internal static string SurfaceManagerTitle => ResourceManager.GetString("SurfaceManagerTitle", resourceCulture);
        internal static string QuitMapDialogMainInstructionPCM => ResourceManager.GetString("QuitMapDialogMainInstructionPCM", resourceCulture);
        internal static string QuitMapDialogMainInstructionGSP => ResourceManager.GetString("QuitMapDialogMainInstructionGSP", resourceCulture);
        internal static string CannotActiveStyleUI => ResourceManager.GetString("CannotActiveStyleUI", resourceCulture);
        internal static string CannotActiveFilter => ResourceManager.GetString("CannotActiveFilter", resourceCulture);
        internal static string SourceNotExist => ResourceManager.GetString("SourceNotExist", resourceCulture);
        internal static string OutputFileDirInvalid => ResourceManager.GetString("OutputFileDirInvalid", resourceCulture);
        internal static string CSReprojectorStatus => ResourceManager.GetString("CSReprojectorStatus", resourceCulture);
        internal static string ImportStatus => ResourceManager.GetString("ImportStatus", resourceCulture);
        internal static string GridSurfaceSourceFilter => ResourceManager.GetString("GridSurfaceSourceFilter", resourceCulture);
        internal static string PointCloudSourceFilter => ResourceManager.GetString("PointCloudSourceFilter", resourceCulture);
        internal static string CopyStatus => ResourceManager.GetString("CopyStatus", resourceCulture);
        internal static string PointDeleteStatus => ResourceManager.GetString("PointDeleteStatus", resourceCulture);
        internal static string GridCreateStatus => ResourceManager.GetString("GridCreateStatus", resourceCulture);
        internal static string ExportStatus => ResourceManager.GetString("ExportStatus", resourceCulture);
        internal static string ProcessingDone => ResourceManager.GetString("ProcessingDone", resourceCulture);
        internal static string ProcessingFailed => ResourceManager.GetString("ProcessingFailed", resourceCulture);
    }
}
