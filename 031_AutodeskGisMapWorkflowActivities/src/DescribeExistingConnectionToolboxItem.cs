/*
 * Supplies a workflow designer toolbox item whose display name is a localized string looked up
 * when the item is created from a type.
 */
using System;
using System.Text;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Design;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Workflow.Resource;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    public class DescribeExistingConnectionToolboxItem : ActivityToolboxItem
    {
        public DescribeExistingConnectionToolboxItem(Type type) : base(type)
        {
            DisplayName = LocalizedStrings.GetString("DescribeExistingConnections");
        }

        /// <summary>
        /// Serialization constructor for deserializing the item; the base class restores its state.
        /// </summary>
        public DescribeExistingConnectionToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        { }
    }
}
