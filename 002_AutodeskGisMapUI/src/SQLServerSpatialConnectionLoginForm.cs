using System;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.UI
{
	/// <summary>
	/// Login dialog for a SQL Server Spatial connection: Windows authentication or a SQL Server
	/// login. It is the ArcSDE login dialog with its own label for the database login choice.
	/// </summary>
	public class SQLServerSpatialConnectionLoginForm : ArcSDEConnectionLoginForm
	{
		public SQLServerSpatialConnectionLoginForm(
			string strConnectionName,
			string strUserName,
			string strPassword,
			bool bRememberPassword,
			bool bWindowsAuthentication,
			bool bValidateConnection)
			: base(strConnectionName, strUserName, strPassword, bRememberPassword, bWindowsAuthentication, bValidateConnection)
		{
			SetLoginLabel();
		}

		public SQLServerSpatialConnectionLoginForm()
		{
			SetLoginLabel();
		}

		private void SetLoginLabel()
		{
			Control[] found = Controls.Find("radioButtonArcSDELogin", false);
			if (found.Length > 0)
				found[0].Text = GetStringResource("SQLServerSpatialConnectionLoginForm.Login");
		}
	}
}
