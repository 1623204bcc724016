/*
 * Builds the top level of a catalog tree with one node per industry type term from the mediator,
 * and exposes those nodes as an observable collection for binding. Each node's property-data
 * change event is relayed through this view model's own event, so a listener subscribes once here
 * instead of per node. The first node, if any, starts out expanded and selected.
 */
using System;
using System.Windows;
using System.Windows.Threading;
using System.Collections.ObjectModel;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class TreeNodes : ObservableCollection<TreeNodeViewModel>
    {
        public TreeNodes() : base() {}
    }

    public class TreeViewViewModel : UIContextBase
    {
        private TreeNodes industryNodes;
        public TreeViewViewModel(CatalogMediator catalogMediator, CatalogAttributeDisplayConfigViewModel attributeDisplayViewModel)
        {
            industryNodes = new TreeNodes();
            TreeNodeViewModel newNode = null;

            foreach (CaMgdTermCaption tc in catalogMediator.IndustryTypeTerms)
            {
                newNode = new TreeNodeViewModel(TreeNodeType.IndustryNode, tc, catalogMediator, attributeDisplayViewModel,
                     null, true);
                newNode.PropertyDataChangedEvent += new PropertyDataChanged(node_PropertyDataChangedEvent);
                industryNodes.Add(newNode);
            }

            // With no industry terms the collection stays empty and nothing is selected.
            if (industryNodes.Count > 0)
            {
                industryNodes[0].IsExpanded = true;
                industryNodes[0].IsSelected = true;
            }
        }

        public event PropertyDataChanged PropertyDataChangedEvent;

        public TreeNodes IndustryNodes
        {
            get
            {
                return industryNodes;
            }

        }

        private void node_PropertyDataChangedEvent(Object sender, PropertyDataChangedArgs e)
        {
            // Invoking only with a subscriber attached; the originating node is passed on
            // unchanged as the sender.
            if (PropertyDataChangedEvent != null)
            {
                PropertyDataChangedEvent.Invoke(sender, e);
            }
        }
    }
}
