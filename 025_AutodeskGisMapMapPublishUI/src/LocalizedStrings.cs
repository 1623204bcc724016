using System.Resources;

namespace Autodesk.Gis.Map.MapPublish.UI
{
	/// <summary>
	/// The strings of the publish commands and dialogs (LocalizedStrings.resx), looked up by id for
	/// the current UI culture.
	/// </summary>
	internal static class LocalizedStrings
	{
		private static readonly ResourceManager resourceManager =
			new ResourceManager("Autodesk.Gis.Map.MapPublish.UI.LocalizedStrings", typeof(LocalizedStrings).Assembly);

		/// <summary>
		/// The string with the given id, or null when there is none.
		/// </summary>
		public static string GetString(string id)
		{
			return resourceManager.GetString(id);
		}
	}
}
