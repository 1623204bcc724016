using System.Resources;

namespace Autodesk.Gis.Map.Survey.Resources
{
    /// <summary>
    /// The survey strings (LocalizedStrings.resx), looked up by id for the current UI culture.
    /// </summary>
    public static class LocalizedStrings
    {
        private static readonly ResourceManager resourceManager =
            new ResourceManager("Autodesk.Gis.Map.Survey.Resources.LocalizedStrings", typeof(LocalizedStrings).Assembly);

        /// <summary>
        /// The string with the given id, or null when there is none.
        /// </summary>
        public static string GetString(string id)
        {
            return resourceManager.GetString(id);
        }
    }
}
