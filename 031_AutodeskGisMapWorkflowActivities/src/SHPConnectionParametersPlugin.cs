/*
 * Supplies the SHP provider's connection-parameter editor for the connect activity. The editor
 * control is built lazily the first time PluginControl is read. Until then, FileName returns an
 * empty string, FileNameBind returns null and writes to either have no effect; afterwards, both
 * forward directly to the control. ConnectionParameters always reads null and ignores assignments.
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
    class SHPConnectionParametersPlugin : IConnectionParametersPlugin
    {
        public SHPConnectionParametersPlugin()
        {
            pluginControl = null;
            connectActivity = null;
        }

        public string ProviderName
        {
            get { return "OSGeo.SHP"; }
        }

        public string ConnectionName
        {
            get { return string.Empty; }
        }

        public System.Windows.Controls.Control PluginControl
        {
            get 
            {
                // Built once per plugin instance and reused; file-name values have nowhere to go
                // until it exists.
                if (pluginControl == null)
                {
                    pluginControl = new SHPConnectionParametersControl(this);
                }

                return pluginControl;
            }
        }

        public void SetFocus(string propertyName)
        {
            // Focus requests made before the control has been built are skipped.
            if (pluginControl == null)
                return;

            // Only "DefaultFileLocation" maps to the file editor; any other property name is
            // ignored.
            if ("DefaultFileLocation" == propertyName)
            {
                SHPConnectionParametersControl Editor = pluginControl as SHPConnectionParametersControl;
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
                // The value is held only by the control, so a file name set before PluginControl
                // has been read is dropped.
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
                // A binding assigned before the control exists is dropped in the same way as
                // FileName.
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
            // Simple storage for the associated connect activity; no other member of this class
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

        private SHPConnectionParametersControl pluginControl;
        private ConnectToFdoDataStore connectActivity;
    }
}
