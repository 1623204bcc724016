/*
 * Feature rows for the merge tool tree, and a builder that turns a flat list of them into one root
 * ChangeModel with two parallel branches: action, then feature class, then features; and feature
 * class, then action, then features. ToTree groups features by class name, edit state and caption,
 * creates or reuses nodes in both branches, sorts the class levels by caption, and then calls
 * CalculateWeight, which numbers the nodes of the chosen branch in display order. Status raises
 * change notification only on a real change, and because ToTree sets non-conflicted features left
 * at None to Accept, building the tree also changes the input objects.
 */
using System;
using System.Linq;
using Autodesk.Gis.Map.Platform.SyncService;
using Autodesk.Map.GeoSpatialManager.MergeTool.Properties;
using System.Collections.Generic;

namespace Autodesk.Map.GeoSpatialManager.MergeTool.Model
{
    /// <summary>
    /// FeatureModel object in the merge tool view component
    /// </summary>
    public class FeatureModel : TreeNodeBaseModel
    {
        private MergeStateType status;
        /// <summary>
        /// Constructor
        /// </summary>
        public FeatureModel()
        {
            // Marks the node so that the tree can tell feature rows from grouping nodes.
            TreeNodeType = NodeType.Feature;
        }

        /// <summary>
        /// Unique ID of the feature model
        /// </summary>
        public override string Id
        {
            // Derived from FeatureID, so two features with the same numeric ID share an Id.
            get { return FeatureID.ToString(); }
        }

        /// <summary>
        /// Feature ID
        /// </summary>
        public long FeatureID { get; set; }

        /// <summary>
        /// Feature ID
        /// </summary>
        public string FeatureIDUiRepresentation { get; set; }

        /// <summary>
        /// Feature status
        /// </summary>
        public MergeStateType Status
        {
            get { return status; }
            set
            {
                // Skips notification when the value is unchanged, so setting Accept twice raises
                // PropertyChanged only once.
                if (status == value) return;
                status = value;
                RaisePropertyChanged("Status");
            }
        }

        /// <summary>
        /// Drives grouping in ToTree; GetEditStateName turns it into the action node's caption.
        /// </summary>
        public EditStateType EditState { get; set; }

        /// <summary>
        /// Error text of an invalid featured
        /// </summary>
        public string ErrorText { get; set; }

        /// <summary>
        /// Feature class name
        /// </summary>
        public string FeatureClassName { get; set; }

        /// <summary>
        /// Feature class name
        /// </summary>
        public string FeatureClassCaption { get; set; }

        /// <summary>
        /// Check of the feature has conflicts
        /// </summary>
        public bool IsConflicted { get; set; }

        /// <summary>
        /// Check if the feature has errors
        /// </summary>
        public bool HasError { get; set; }
    }

    /// <summary>
    /// FeatureModel extension methods 
    /// </summary>
    public static class FeatureModelExt
    {
        /// <summary>
        /// Convert view data list to tree to display
        /// </summary>
        /// <param name="features"></param>
        /// <param name="isSortByAction"></param>
        /// <returns></returns>
        public static List<ChangeModel> ToTree(this IList<FeatureModel> features, bool isSortByAction)
        {
            var rs = new List<ChangeModel>();
            // The root is always returned as the only list element; for null or empty input its
            // child lists stay null and no weights are computed.
            ChangeModel rtChange = new ChangeModel()
            {
                Weight = 0,
                IsExpanded = true
            };

            rs.Add(rtChange);
            if (features == null || features.Count == 0)
                return rs;

            // Counts every input feature, including those in groups skipped later for an empty
            // class name.
            rtChange.ChildCount = features.Count;
            rtChange.FeatureActions = new List<FeatureActionModel>();
            rtChange.FeatureClass = new List<FeatureClassModel>();


            // Groups compare by all three key members, so one class name with two captions gives
            // two groups. Groups are ordered by the integer value of EditState, and OrderBy is
            // stable, so groups with the same state keep their order of first appearance.
            var sortedFeatures = features.GroupBy(o => new { o.FeatureClassName, o.EditState, o.FeatureClassCaption }).OrderBy(o => (int)o.Key.EditState);
            if (sortedFeatures == null || sortedFeatures.Count() == 0)
            {
                return rs;
            }

            foreach (var item in sortedFeatures)
            {
                var curEditState = item.Key.EditState;
                string curFCCaption = item.Key.FeatureClassCaption;
                string curFCName = item.Key != null ? item.Key.FeatureClassName : string.Empty;
                string curActionName = (item.Key != null) ? GetEditStateName(item.Key.EditState) : string.Empty;
                // A group with an empty class name is skipped; its features count toward the root
                // but appear in no node.
                if (string.IsNullOrEmpty(curFCName) || string.IsNullOrEmpty(curActionName))
                {
                    continue;
                }
             
                // Action nodes are found by display name, and GetEditStateName maps any state
                // other than Deleted and Modified to the New caption, so such groups share the New
                // action node.
                FeatureActionModel curAction = rtChange.FeatureActions.FirstOrDefault(o => o.ActionName == curActionName);
                FeatureClassModel curFcInAction = null;
                if (curAction == null)
                {
                    curAction = new FeatureActionModel() { ActionName = curActionName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                    // Counts come from the whole input, not from the group: for A/New, A/New,
                    // B/New and A/Modified, the New action gets 3, A under New gets 2, and class A
                    // in the second branch gets 3.
                    curAction.ChildCount = features.Count(o => o.EditState == curEditState);
                    curAction.FeatureClasses = new List<FeatureClassModel>();

                    //Add sub feature class node for level one
                    curFcInAction = new FeatureClassModel() { FeatureClassName = curFCName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                    curFcInAction.ChildCount = features.Count(o => o.EditState == curEditState && o.FeatureClassName == curFCName);
                    curAction.FeatureClasses.Add(curFcInAction);

                    rtChange.FeatureActions.Add(curAction);
                }
                else
                {
                    // Lookup is by class name only, so a second group with the same name but
                    // another caption joins the existing node, which keeps the first caption.
                    curFcInAction = curAction.FeatureClasses.FirstOrDefault(o => o.FeatureClassName == curFCName);
                    if (curFcInAction == null)
                    {
                        //Add sub feature class node for level one
                        curFcInAction = new FeatureClassModel() { FeatureClassName = curFCName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                        curFcInAction.ChildCount = features.Count(o => o.EditState == curEditState && o.FeatureClassName == curFCName);
                        curAction.FeatureClasses.Add(curFcInAction);
                    }
                }

                foreach (var edit in item)
                {
                    // The same feature objects are added to the second branch below, so both
                    // branches share each feature instance.
                    curFcInAction.Features.Add(edit);
                }

                //for level two
                //Feature Class => Action => features

                //Add feature class node for level two
                FeatureClassModel curFc = rtChange.FeatureClass.FirstOrDefault(o => o.FeatureClassName == curFCName);
                FeatureActionModel curActionInFc = null;
                // Second branch: a class node is created the first time its name is seen, with an
                // action child for the current state.
                if (curFc == null)
                {
                    curFc = new FeatureClassModel() { FeatureClassName = curFCName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                    curFc.ChildCount = features.Count(o => o.FeatureClassName == curFCName);
                    // This child list is an ObservableCollection, while the other child lists
                    // built here are List instances.
                    curFc.Actions = new System.Collections.ObjectModel.ObservableCollection<FeatureActionModel>();

                    curActionInFc = new FeatureActionModel() { ActionName = curActionName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                    curActionInFc.ChildCount = features.Count(o => o.EditState == curEditState && o.FeatureClassName == curFCName);
                    curFc.Actions.Add(curActionInFc);

                    rtChange.FeatureClass.Add(curFc);
                }
                else
                {
                    curActionInFc = curFc.Actions.FirstOrDefault(o => o.ActionName == curActionName);
                    if (curActionInFc == null)
                    {
                        //Add sub action node for level two
                        curActionInFc = new FeatureActionModel() { ActionName = curActionName, FeatureClassCaption = curFCCaption, IsExpanded = true };
                        curActionInFc.ChildCount = features.Count(o => o.EditState == curEditState && o.FeatureClassName == curFCName);
                        curFc.Actions.Add(curActionInFc);
                    }
                }

                foreach (var edit in item)
                {
                    // Non-conflicted features still None are marked Accept in this second pass
                    // only. This changes the caller's objects and raises PropertyChanged, while
                    // conflicted features keep their status.
                    if (!edit.IsConflicted && edit.Status == MergeStateType.None)
                    {
                        edit.Status = MergeStateType.Accept;
                    }
                    curActionInFc.Features.Add(edit);
                }
            }

            //Sort the sub node of current node
            rtChange.FeatureClass = rtChange.FeatureClass 
                .OrderBy(p=>p.FeatureClassCaption).ToList();

            // At the top, actions keep their EditState order; the classes under each action, like
            // the top-level class list, are sorted by caption, and within each class the actions
            // keep insertion order.
            foreach (FeatureActionModel curAction in rtChange.FeatureActions)
            {
                curAction.FeatureClasses = curAction.FeatureClasses
                    .OrderBy(p => p.FeatureClassCaption).ToList();
            }
            
            // Weights are assigned after sorting, because they follow list order.
            CalculateWeight(rs, isSortByAction);
            return rs;
        }

        /// <summary>
        /// Calc the weight to display
        /// </summary>
        /// <param name="changes"></param>
        /// <param name="isSortByAction"></param>
        /// <returns></returns>
        public static List<ChangeModel> CalculateWeight(this List<ChangeModel> changes, bool isSortByAction)
        {
            // Returns null for null or empty input, otherwise the same list; only the first
            // element is numbered.
            if (changes == null || changes.Count == 0)
                return null;

            // Starts at 1 because the root has weight 0. For New with class A holding two
            // features, then Modified with class B holding one: New=1, A=2, features 3 and 4,
            // Modified=5, B=6, its feature 7.
            int weightIndex = 1;
            if (isSortByAction)
            {
                if (changes[0].FeatureActions != null && changes[0].FeatureActions.Count > 0)
                {
                    foreach (var action in changes[0].FeatureActions)
                    {
                        // Nodes without children are skipped and keep whatever weight they had.
                        if (action.FeatureClasses != null && action.FeatureClasses.Count > 0)
                        {
                            action.Weight = weightIndex++;
                            foreach (var fc in action.FeatureClasses)
                            {
                                if (fc.Features != null && fc.Features.Count > 0)
                                {
                                    fc.Weight = weightIndex++;
                                    foreach (var feature in fc.Features)
                                    {
                                        feature.Weight = weightIndex++;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                // The class branch is checked through FeatureActions; ToTree fills both root lists
                // together, so both are set or both are null.
                if (changes[0].FeatureActions != null && changes[0].FeatureActions.Count > 0)
                {
                    foreach (var fc in changes[0].FeatureClass)
                    {
                        if (fc.Actions != null && fc.Actions.Count > 0)
                        {
                            fc.Weight = weightIndex++;
                            foreach (var action in fc.Actions)
                            {
                                if (action.Features != null && action.Features.Count > 0)
                                {
                                    action.Weight = weightIndex++;
                                    foreach (var feature in action.Features)
                                    {
                                        // Features are shared between the branches, so a feature's
                                        // Weight always reflects the last numbering run, whichever
                                        // branch that was.
                                        feature.Weight = weightIndex++;
                                    }
                                }
                            }
                        }
                    }
                }

            }

            return changes;
        }

        /// <summary>
        /// Maps an edit state to its localized action caption; any value other than New, Deleted
        /// and Modified falls back to the New caption.
        /// </summary>
        private static string GetEditStateName(EditStateType type)
        {
            string name = string.Empty;
            switch (type)
            {
                case EditStateType.New:
                    name = Resources.EditActionNameNew;
                    break;
                case EditStateType.Deleted:
                    name = Resources.EditActionNameDeleted;
                    break;
                case EditStateType.Modified:
                    name = Resources.EditActionNameModified;
                    break;
                default:
                    name = Resources.EditActionNameNew;
                    break;
            }
            return name;
        }
    }
}
