/*
 * Picks the connection implementation for a provider name and passes the calling activity to it.
 * Only the first two dot-separated parts of the name are matched, and any provider other than SDF
 * or SHP gets the generic implementation.
 */
using System;
using Autodesk.Gis.Map.Platform.Utils;
using System.Data.Odbc;
using Autodesk.Gis.Map.Platform;
using OSGeo.FDO.Connections;
using OSGeo.MapGuide;
using System.Windows.Forms;
using System.Data.OleDb;
using OSGeo.FDO.Commands.Schema;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    internal class ConnectImplFactory
    {

        public static ConnectImpl CreateConnection(string provider, ConnectToFdoDataStore activity)
        {
            ConnectImpl connection = null;
            string providerNoVersion = provider;
            string[] parts = provider.Split(new char[] { '.' });
            // Only names with three or more dot-separated parts are trimmed. For example,
            // "OSGeo.SHP.a.b" becomes "OSGeo.SHP", while a two-part name is matched exactly as
            // given.
            if (parts.Length > 2)
            {
                providerNoVersion = parts[0] + '.' + parts[1];
            }

            // String switch matching is ordinal and case-sensitive, so a name with different
            // casing falls through to the generic case.
            switch (providerNoVersion)
            {
                case "OSGeo.SDF":
                    connection = new SDFConnectImpl(activity);
                    break;
                case "OSGeo.SHP":
                    connection = new SHPConnectImpl(activity);
                    break;
                default:
                    connection = new GenericConnectImpl(activity);
                    break;
            }

            return connection;
        }
    }
}
