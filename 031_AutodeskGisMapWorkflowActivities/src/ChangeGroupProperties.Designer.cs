using System.Workflow.ComponentModel;
using System.Workflow.Runtime;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    public partial class ChangeGroupProperties
    {

        #region Designer generated code

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "ChangeGroupProperties";
            this.CanModifyActivities = false;
        }

        #endregion

    }
}
