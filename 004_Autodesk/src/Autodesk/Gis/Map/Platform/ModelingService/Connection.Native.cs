/*
 * The native connection is never reached: each member throws the exception NativeServiceMissing
 * builds, and the getters and the ConnectionString setter throw too, so even reading
 * ConnectionState fails. NotSupportedException is the one type thrown here, so a caller that must
 * go on catches that. The two CreateRelationship overloads differ only in the extract modes the
 * longer one takes.
 */
using System;
using Autodesk.ModelingService;
using OSGeo.FDO.Connections;
using OSGeo.FDO.Schema;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
	/// <summary>
	/// The members of Connection that the native IAcMsConnection it covers carries out. That native
	/// modeling service is not part of this program, so each of them says so.
	/// </summary>
	public partial class Connection
	{
		public virtual IRelationship CreateRelationship(
			string relationshipName,
			IMsClass startClass,
			string startClassColumnName,
			IMsClass endClass,
			string endClassColumnName,
			DeleteRule fdoDeleteRule,
			CloneMode cloneMode,
			CloneBackwardsMode cloneBackwardsMode,
			ExtractMode extractMode,
			ExtractBackwardsMode extractBackwardsMode,
			string startLowerLimit,
			string startUpperLimit,
			string endLowerLimit,
			string endUpperLimit)
		{
			throw NativeServiceMissing();
		}

		public virtual IRelationship CreateRelationship(
			string relationshipName,
			IMsClass startClass,
			string startClassColumnName,
			IMsClass endClass,
			string endClassColumnName,
			DeleteRule fdoDeleteRule,
			CloneMode cloneMode,
			CloneBackwardsMode cloneBackwardsMode,
			string startLowerLimit,
			string startUpperLimit,
			string endLowerLimit,
			string endUpperLimit)
		{
			throw NativeServiceMissing();
		}

		public IConnectionInfo ConnectionInfo { get { throw NativeServiceMissing(); } }

		public ConnectionState ConnectionState { get { throw NativeServiceMissing(); } }

		public string ConnectionString
		{
			get { throw NativeServiceMissing(); }
			set { throw NativeServiceMissing(); }
		}

		public ConnectionState Open()
		{
			throw NativeServiceMissing();
		}

		public void Close()
		{
			throw NativeServiceMissing();
		}

		public OSGeo.FDO.Commands.ICommand CreateCommand(OSGeo.FDO.Commands.CommandType commandType)
		{
			throw NativeServiceMissing();
		}

		/// <summary>
		/// Returns the exception rather than throwing it, so each member writes throw
		/// NativeServiceMissing() and the compiler sees that no getter or method falls through
		/// without a value.
		/// </summary>
		private static NotSupportedException NativeServiceMissing()
		{
			return new NotSupportedException("The native modeling service is not available.");
		}
	}
}
