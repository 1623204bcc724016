/*
 * Defines a workflow activity that removes a map connection identified by a resource id string.
 * SubExecute validates Id, wraps it in an MgResourceIdentifier and hands it to the AutoCAD command
 * service, which runs execute with it as data. execute first removes from the current map every
 * layer whose feature source matches the id, locking the active document around each check. It
 * then deletes the resource itself from the resource service under a second lock.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Security;
using System.Security.AccessControl;
using System.Security.Principal;

using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;

using OSGeo.MapGuide;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.AutoCAD;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.ApplicationServices;
using AcadDocument = Autodesk.AutoCAD.ApplicationServices.Document;


using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Windows.Forms;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.AutoCAD.ApplicationServices;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    [Description("Removes an Fdo connection")]
    [ToolboxBitmap(typeof(RemoveConnection), "Resources.RemoveConnection.ico")]
    [ToolboxItem(typeof(RemoveConnectionToolboxItem))]
    public class RemoveConnection : MapSequence
    {
        public RemoveConnection()
        {
            InitializeComponent();
            DisplayName = LocalizedStrings.GetString("RemoveConnection");
        }

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "RemoveConnection";
            this.CanModifyActivities = false;
        }

        /// <summary>
        /// Adds Id as a required string property, paired with the localized not-set message, to the
        /// validation info before calling the base implementation.
        /// </summary>
        protected override void InitializeValidation()
        {
            Autodesk.Gis.Map.Workflow.ComponentModel.ActivityValidationItems items = new Autodesk.Gis.Map.Workflow.ComponentModel.ActivityValidationItems();
            items.Items.Add(new Autodesk.Gis.Map.Workflow.ComponentModel.ActivityValidationItem("Id", typeof(string), LocalizedStrings.GetString("ConnectionIdNotSet")));
            this.validationInfo.RequiredProperties.Add(items);

            base.InitializeValidation();
        }

       protected override void SubExecute(System.Workflow.ComponentModel.ActivityExecutionContext executionContext)
       {
           // Checked again at run time, because a bound value can still be null or empty at this
           // point.
           if(string.IsNullOrEmpty(Id))
               throw new ApplicationException(LocalizedStrings.GetString("ConnectionIdNotSet"));

           MgResourceIdentifier connID = null;

           connID = new MgResourceIdentifier(Id);

           IAutoCADCommandService service = executionContext.GetService<IAutoCADCommandService>();
           // Without the command service the activity returns quietly, so nothing is removed and
           // no error is raised.
           if (service == null)
           {
               return;
           }

           service.ExecuteInAutoCAD(execute, connID);
       }

       private void execute(object data)
       {
           MgResourceIdentifier resourceID = data as MgResourceIdentifier;

           MgLayerCollection layers = AcMapMap.GetCurrentMap().GetLayers();
           // Layers are copied into an array first because matching layers are removed from the
           // live collection inside the loop.
           MgLayerBase[] tmpLayers = new MgLayerBase[layers.Count];
           layers.CopyTo(tmpLayers, 0);

           foreach(MgLayerBase layer in tmpLayers)
           {
               try
               {
                   AcadDocument doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument as AcadDocument;
                   // The lock is taken for each layer and released by the using block before the
                   // next layer is checked.
                   DocumentLock docLock = doc.LockDocument();

                   using (docLock)
                   {
                       // A layer matches by exact string comparison of its feature source id with
                       // the text form of the resource id.
                       if (layer.GetFeatureSourceId() == resourceID.ToString())
                       {
                           AcMapMap.GetCurrentMap().GetLayers().Remove(layer);
                       }
                   }
               }
               catch(System.Exception ex)
               {                 
                   // A failure on one layer is shown to the user, and the loop continues with the
                   // remaining layers.
                   MessageBox.Show(ex.Message);
               }
           }

           AcadDocument currDoc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument as AcadDocument;
           // Unlike in the layer loop, a missing active document here stops the activity with an
           // exception.
           if (null == currDoc)
           {
               throw new ApplicationException(LocalizedStrings.GetString("NoMDIDocToLock"));
           }
           DocumentLock currDocLock = currDoc.LockDocument();

           using (currDocLock)
           {
               // The existence check makes deletion skip ids that have no stored resource instead
               // of calling delete on them.
               if (Util.ResourceService.ResourceExists(resourceID))
               {
                   Util.ResourceService.DeleteResource(resourceID);
               }
           }
       }

       /// <summary>
       /// Backing dependency property for Id, so the id can be set through workflow activity
       /// binding.
       /// </summary>
       public static DependencyProperty IdProperty = System.Workflow.ComponentModel.DependencyProperty.Register("Id", typeof(string), typeof(RemoveConnection));

        [Browsable(false)]
        [BindEditorProperty(false, false, true)]
        [MapCategory("Required Input Parameters")]
        [MapWorkflowDisplayName("Label_ConnectionId")]
        [MapWorkflowDescription("ConnectionId")]
        [BindingRules(typeof(string), "Connection ID")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string Id
        {
            get
            {
                return (string)GetValue(IdProperty);
            }
            set
            {
                SetValue(IdProperty, value);
            }

        }

    }
}
