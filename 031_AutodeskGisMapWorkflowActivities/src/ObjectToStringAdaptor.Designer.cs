using System.Workflow.ComponentModel;
using System.Workflow.Runtime;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    partial class ObjectToStringAdaptor
    {
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.Name = "ObjectToStringAdaptor";
        }
    }
}
