using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Gis.Map.Platform;

namespace Autodesk.Gis.Map.MapPublish.UI
{
	/// <summary>
	/// What the publish asks of the host: the current map and view, feature source passwords, and
	/// where errors are told.
	/// </summary>
	internal static class MapPublishUtility
	{
		/// <summary>
		/// Screen pixels per metre, at 96 pixels an inch.
		/// </summary>
		private const double PixelsPerMetre = 96 / 0.0254;

		/// <summary>
		/// Tells the error on the command line.
		/// </summary>
		public static void PushError(string message)
		{
			Document document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
			if (document != null)
				document.Editor.WriteMessage("\n" + message + "\n");
		}

		public static string GetCurrentMapName()
		{
			AcMapMap map = AcMapMap.GetCurrentMap();
			return map == null ? string.Empty : map.Name;
		}

		/// <summary>
		/// Asks the user for the password of a feature source; empty when none is given.
		/// </summary>
		public static string GetPassword(string resourceId)
		{
			Editor editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
			PromptResult result = editor.GetString(new PromptStringOptions("\n" + string.Format(LocalizedStrings.GetString("MapPublishUtility.PasswordPrompt"), resourceId)) { AllowSpaces = true });
			return result.Status == PromptStatus.OK ? result.StringResult : string.Empty;
		}

		/// <summary>
		/// The centre of the current view, in drawing units.
		/// </summary>
		public static void GetCurrentViewCenter(ref double centerX, ref double centerY)
		{
			object center = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWCTR");
			if (center is Point3d)
			{
				centerX = ((Point3d)center).X;
				centerY = ((Point3d)center).Y;
			}
		}

		/// <summary>
		/// The scale of the current view: its height in drawing units (taken as metres) to the height
		/// of the screen area that shows it.
		/// </summary>
		public static double GetCurrentMapScale()
		{
			double viewHeight = Convert.ToDouble(Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWSIZE"));
			object screen = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("SCREENSIZE");
			double screenHeight = screen is Point2d ? ((Point2d)screen).Y : 0;
			return screenHeight > 0 ? viewHeight / (screenHeight / PixelsPerMetre) : 0;
		}
	}
}
