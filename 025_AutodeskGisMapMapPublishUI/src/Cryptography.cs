using System;
using System.Security.Cryptography;
using System.Text;

namespace Autodesk.Gis.Map.MapPublish.UI
{
	/// <summary>
	/// Keeps a saved password unreadable: it is encrypted for the current user (data protection)
	/// and stored as Base64 text.
	/// </summary>
	internal static class Cryptography
	{
		private static readonly byte[] entropy = Encoding.UTF8.GetBytes("MgPublishData");

		public static string Encrypt(string text)
		{
			if (string.IsNullOrEmpty(text))
				return string.Empty;
			byte[] data = ProtectedData.Protect(Encoding.UTF8.GetBytes(text), entropy, DataProtectionScope.CurrentUser);
			return Convert.ToBase64String(data);
		}

		/// <summary>
		/// The text that Encrypt was given; empty for an empty value.
		/// </summary>
		public static string Decrypt(string encrypted)
		{
			if (string.IsNullOrEmpty(encrypted))
				return string.Empty;
			byte[] data = ProtectedData.Unprotect(Convert.FromBase64String(encrypted), entropy, DataProtectionScope.CurrentUser);
			return Encoding.UTF8.GetString(data);
		}
	}
}
