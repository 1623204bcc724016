/*
 * Exception for publishing failures whose Message can serve as a key: LocalMessage looks it up
 * through LocalizedStrings. AcMapMgpLog uses Message unchanged only when the type is exactly this
 * one.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
namespace Autodesk.Gis.Map.MapPublish
{
public class MapPublishException : Exception, IDisposable
{
	public MapPublishException()
	{
	}
	public MapPublishException(string message) : base(message)
	{
	}
	public string LocalMessage()
	{
		return LocalizedStrings.GetString(this.Message);
	}
	protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
		return;
	}
	#region IDisposable Members
	public void Dispose()
	{
		Dispose(true);
		GC.SuppressFinalize(this);
	}
	#endregion
}
}
