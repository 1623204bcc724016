using System.Collections.Generic;
using System.Collections.ObjectModel;
using Autodesk.Map.GeoSpatialManager.MergeTool.MVVM;

namespace Autodesk.Map.GeoSpatialManager.MergeTool.Model
{
    /// <summary>
    /// Level of a node in the changes tree.
    /// </summary>
    public enum NodeType
    {
        All,
        FeatureAction,
        FeatureClass,
        Feature
    }

    /// <summary>
    /// Base of every node of the changes tree: its id, selection and expansion, its place in the
    /// shown order (weight) and the number of features below it.
    /// </summary>
    public abstract class TreeNodeBaseModel : ViewModelBase
    {
        private bool isSelected;
        private bool isExpanded;

        /// <summary>
        /// Identifies the node among its siblings, so that expansion carries over a rebuild.
        /// </summary>
        public abstract string Id { get; }

        public NodeType TreeNodeType { get; protected set; }

        public bool IsSelected
        {
            get { return isSelected; }
            set
            {
                if (isSelected == value) return;
                isSelected = value;
                RaisePropertyChanged("IsSelected");
            }
        }

        public bool IsExpanded
        {
            get { return isExpanded; }
            set
            {
                if (isExpanded == value) return;
                isExpanded = value;
                RaisePropertyChanged("IsExpanded");
            }
        }

        /// <summary>
        /// Position of the node in the order shown, used for Shift+click ranges.
        /// </summary>
        public int Weight { get; set; }

        public int ChildCount { get; set; }
    }

    /// <summary>
    /// The root ("all changes"): the tree by action and the tree by feature class.
    /// </summary>
    public class ChangeModel : TreeNodeBaseModel
    {
        public ChangeModel()
        {
            TreeNodeType = NodeType.All;
        }

        public override string Id
        {
            get { return "All"; }
        }

        public List<FeatureActionModel> FeatureActions { get; set; }

        public List<FeatureClassModel> FeatureClass { get; set; }
    }

    /// <summary>
    /// An edit action (new, modified, deleted): its feature classes when sorted by action, its
    /// features when it stands under a feature class.
    /// </summary>
    public class FeatureActionModel : TreeNodeBaseModel
    {
        public FeatureActionModel()
        {
            TreeNodeType = NodeType.FeatureAction;
            Features = new ObservableCollection<FeatureModel>();
        }

        public override string Id
        {
            get { return ActionName; }
        }

        public string ActionName { get; set; }

        public string FeatureClassCaption { get; set; }

        public List<FeatureClassModel> FeatureClasses { get; set; }

        public ObservableCollection<FeatureModel> Features { get; set; }
    }

    /// <summary>
    /// A feature class: its features when sorted by action, its actions when it stands at the top.
    /// </summary>
    public class FeatureClassModel : TreeNodeBaseModel
    {
        public FeatureClassModel()
        {
            TreeNodeType = NodeType.FeatureClass;
            Features = new ObservableCollection<FeatureModel>();
        }

        public override string Id
        {
            get { return FeatureClassName; }
        }

        public string FeatureClassName { get; set; }

        public string FeatureClassCaption { get; set; }

        public ObservableCollection<FeatureActionModel> Actions { get; set; }

        public ObservableCollection<FeatureModel> Features { get; set; }
    }
}
