using System;
using System.IO;
using System.Net;
using System.Security;
using System.Xml;

namespace Autodesk.Gis.Map.MapPublish
{
	/// <summary>
	/// The map publisher: tells which kind of failure an exception from publishing is, and where
	/// its help file is.
	/// </summary>
	public partial class MapPublisher
	{
		private const string HelpFileName = "MapPublish.chm";

		/// <summary>
		/// The help file beside this assembly.
		/// </summary>
		public static string GetHelpFilePath()
		{
			return Path.Combine(Path.GetDirectoryName(typeof(MapPublisher).Assembly.Location), HelpFileName);
		}

		/// <summary>
		/// The server refused a resource path or name.
		/// </summary>
		public static bool IsInvalidResourceNameException(Exception e)
		{
			return Any(e, x => IsNamed(x, "InvalidResourceNameException"));
		}

		/// <summary>
		/// A resource definition or a server answer was no well-formed XML.
		/// </summary>
		public static bool FailedToParseXml(Exception e)
		{
			return Any(e, x => x is XmlException || IsNamed(x, "XmlParserException"));
		}

		public static bool OperationTimedOut(Exception e)
		{
			return Any(e, x => x is TimeoutException
				|| (x is WebException && ((WebException)x).Status == WebExceptionStatus.Timeout));
		}

		public static bool PermissionDenied(Exception e)
		{
			return Any(e, x => x is UnauthorizedAccessException || x is SecurityException
				|| IsNamed(x, "PermissionDeniedException")
				|| HttpStatus(x) == HttpStatusCode.Unauthorized || HttpStatus(x) == HttpStatusCode.Forbidden);
		}

		public static bool SessionExpired(Exception e)
		{
			return Any(e, x => IsNamed(x, "SessionExpiredException"));
		}

		/// <summary>
		/// True when the exception or one of its inner exceptions fits.
		/// </summary>
		private static bool Any(Exception e, Func<Exception, bool> fits)
		{
			for (; e != null; e = e.InnerException)
			{
				if (fits(e))
					return true;
			}
			return false;
		}

		/// <summary>
		/// Server exceptions come back as their own classes; they are told apart by class name.
		/// </summary>
		private static bool IsNamed(Exception e, string className)
		{
			return e.GetType().Name.EndsWith(className, StringComparison.Ordinal);
		}

		private static HttpStatusCode? HttpStatus(Exception e)
		{
			WebException web = e as WebException;
			HttpWebResponse response = web == null ? null : web.Response as HttpWebResponse;
			return response == null ? (HttpStatusCode?)null : response.StatusCode;
		}
	}
}
