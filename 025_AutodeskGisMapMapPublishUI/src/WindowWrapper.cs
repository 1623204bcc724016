using System;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.MapPublish.UI
{
	/// <summary>
	/// A window handle (the host's main window) as an owner for Windows Forms.
	/// </summary>
	public class WindowWrapper : IWin32Window
	{
		private readonly IntPtr handle;

		public WindowWrapper(IntPtr handle)
		{
			this.handle = handle;
		}

		public IntPtr Handle
		{
			get { return handle; }
		}
	}
}
