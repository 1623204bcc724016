/*
 * Holds an initial map view: center coordinates and a scale, all starting at zero.
 */
namespace Autodesk.Gis.Map.MapPublish
{
	public class InitialViewData
	{
		///@cond UNDOCUMENTED
		public double CenterX;
		public double CenterY;
		public double CurrentScale;
		///@endcond 
		public InitialViewData()
		{
			CenterX = 0;
			CenterY = 0;
			CurrentScale = 0;
			return;
		}
	}
}
