/*
 * Declares a parameterless delegate type that returns nothing.
 */
namespace Autodesk.Gis.Map.UI
{
	public delegate void ProgressEvent();
}
