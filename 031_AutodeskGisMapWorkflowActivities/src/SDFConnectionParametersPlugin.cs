/*
 * Supplies the SDF provider's connection-parameter editor for the connect activity. The editor
 * control is created lazily on first PluginControl access. Until then, FileName reads empty,
 * FileNameBind reads null and setting either has no effect; after that, both pass straight through
 * to the control. ConnectionParameters is always null and ignores assignments.
 */
using System;
using Autodesk.Gis.Map.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Workflow.ComponentModel;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    class SDFConnectionParametersPlugin : IConnectionParametersPlugin
    {
        public SDFConnectionParametersPlugin()
        {
            pluginControl = null;
            connectActivity = null;
        }

        public string ProviderName
        {
            get { return "OSGeo.SDF"; }
        }

        public string ConnectionName
        {
            get { return string.Empty; }
        }

        public System.Windows.Controls.Control PluginControl
        {
            get 
            {
                // One control per plugin instance, reused on later calls; file-name values can
                // only be stored once it exists.
                if (pluginControl == null)
                {
                    pluginControl = new SDFConnectionParametersControl(this);
                }

                return pluginControl;
            }
        }

        public void SetFocus(string propertyName)
        {
            // There is nothing to focus before the control has been created.
            if (pluginControl == null)
                return;

            // Only the "File" property has an editor to focus; any other name is ignored.
            if ("File" == propertyName)
            {
                SDFConnectionParametersControl Editor = pluginControl as SDFConnectionParametersControl;
                Editor.FileNameEditor.Focus();
            }
        }

        public string FileName
        {
            get
            {
                if (pluginControl != null)
                {
                    return pluginControl.SourceFileName;
                }
                else
                {
                    return String.Empty;
                }
            }
            set
            {
                // Assignments made before PluginControl has been read are lost, because the value
                // lives only in the control.
                if (pluginControl != null)
                {
                    pluginControl.SourceFileName = value;
                }
            }
        }

        public ActivityBind FileNameBind
        {
            get 
            {
                if (pluginControl != null)
                {
                    return pluginControl.FileNameBind;
                }
                
                return null;
            }

            set
            {
                // As with FileName, a binding set before the control exists is not kept.
                if (pluginControl != null)
                {
                    pluginControl.FileNameBind = value;
                }
            }
        }

        public IDictionary ConnectionParameters
        {
            get { return null; }
            set { }
        }

        public ConnectToFdoDataStore ConnectActivity
        {
            // Plain storage for the associated connect activity; no other member of this class
            // reads it.
            get
            {
                return connectActivity;
            }
            set
            {
                connectActivity = value;
            }
        }


        private SDFConnectionParametersControl pluginControl;
        private ConnectToFdoDataStore connectActivity;
    }
}
