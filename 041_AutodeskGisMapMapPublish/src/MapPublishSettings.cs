/*
 * Holds a user name, a password and a remember-password flag for publishing, set through a
 * constructor or the properties. The parameterless constructor starts with empty strings and the
 * flag off. The other constructor stores whatever it is given, null included, without checks.
 */
using System;
using System.Runtime.InteropServices;
namespace Autodesk.Gis.Map.MapPublish
{
	public class MapPublishSettings
	{
		public MapPublishSettings(System.String userName, System.String password, [MarshalAs(UnmanagedType.U1)] bool rememberPassword)
		{
			m_bRememberPassword = rememberPassword;
			m_userName = userName;
			m_password = password;
		}
		public MapPublishSettings()
		{
			m_bRememberPassword = false;
			string defaultString = "";
			m_userName = defaultString;
			m_password = defaultString;
			return;
		}
		public bool RememberPassword{
		// MarshalAs U1 passes the bool as a single byte to interop callers.
		[return: MarshalAs(UnmanagedType.U1)]
		get {
			return m_bRememberPassword;
		}
		[param: MarshalAs(UnmanagedType.U1)]
		set {
			m_bRememberPassword = value;
			return;
		}
		}
		public string UserName{
		get {
			return m_userName;
		}
		set {
			m_userName = value;
			return;
		}
		}
		public string Password{
		get {
			return m_password;
		}
		set {
			m_password = value;
			return;
		}
		}
		///@cond UNDOCUMENTED
		private bool m_bRememberPassword;
		private string m_userName;
		private string m_password;
		///@endcond
	}
}
