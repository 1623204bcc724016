using System.Resources;

namespace Autodesk.Gis.Map.Workflow.Resource
{
    /// <summary>The workflow manager's strings, from the LocalizedStrings table of this assembly.</summary>
    internal static class LocalizedStrings
    {
        private static readonly ResourceManager resources =
            new ResourceManager("Autodesk.Gis.Map.Workflow.Manager.LocalizedStrings", typeof(LocalizedStrings).Assembly);

        public static string GetString(string key)
        {
            return resources.GetString(key);
        }
    }
}
