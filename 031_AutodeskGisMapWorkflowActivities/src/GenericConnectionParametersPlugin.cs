/*
 * Adapts a data-connect plugin, looked up by provider name, to the connection-parameters plugin
 * contract used by the connect activity. The constructor resolves the plugin once.
 * ConnectionParameters then reads the plugin's parameter table on every access, choosing the
 * second-stage set for two-stage connections. PluginControl builds a generic editor bound to this
 * object on first request, while the file-name members and the connection name return fixed empty
 * values.
 */
using System;
using Autodesk.Gis.Map.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Workflow.ComponentModel;
using Autodesk.Gis.Map.DataConnect.UI;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    class GenericConnectionParametersPlugin : IConnectionParametersPlugin
    {
        public GenericConnectionParametersPlugin(string providerName)
        {
            this.providerName = providerName;
            connectionParameters = new Hashtable();

            // If the factory lookup throws, the exception is discarded and dataConnectPlugin stays
            // null; it is also null when the returned plugin is not a BaseDataConnectPlugin.
            try
            {
                IDataConnectPlugin plugin = DataConnectionPluginFactory.Instance.GetConnectionPlugin(providerName);
                dataConnectPlugin = plugin as BaseDataConnectPlugin;
            }
            catch(Exception ex)
            {
                ex.ToString();
            }
        }

        public BaseDataConnectPlugin DataConnectPlugin
        {
            get { return dataConnectPlugin; }
        }

        public string ProviderName
        {
            get { return providerName; }
        }

        public string ConnectionName
        {
            get { return string.Empty; }
        }

        public System.Windows.Controls.Control PluginControl
        {
            get
            {
                // Created once and then reused, so every caller shares the same editor instance.
                if (pluginControl == null)
                {
                    pluginControl = new GenericConnectionParametersControl(this);
                }

                return pluginControl;
            }
        }

        public ConnectToFdoDataStore ConnectActivity
        {
            get
            {
                return connectActivity;
            }
            set
            {
                connectActivity = value;
            }
        }

        public IDictionary ConnectionParameters
        {
            get
            {
                // Two-stage providers keep their final parameters apart from the first stage.
                // Whichever table applies is cast to Hashtable, which throws if the plugin returns
                // another IDictionary type. The setter ignores assignments, since each read
                // replaces the field from the plugin.
                if (dataConnectPlugin.TwoStageConnect == true)
                {
                    connectionParameters = (Hashtable)dataConnectPlugin.ConnectionParametersStageTwo;
                }
                else
                {
                    connectionParameters = (Hashtable)dataConnectPlugin.ConnectionParameters; ;
                }

                return connectionParameters;
            }
            set
            {
            }
        }

        public void SetFocus(string propertyName)
        {
        }

        public ActivityBind FileNameBind
        {
            get { return null; }
            set { }
        }

        public string FileName
        {
            get { return string.Empty; }
            set { }
        }

        private string providerName;
        private BaseDataConnectPlugin dataConnectPlugin;
        private GenericConnectionParametersControl pluginControl;
        private ConnectToFdoDataStore connectActivity;
        private Hashtable connectionParameters;
    }
}
