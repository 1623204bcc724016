/*
 * Tests the merge tool's view model against a stub client interface. Changes() loads four features
 * into the stub's SyncService and installs the stub as the static MergeToolDialog.ClientService
 * before each view model is built. The view model groups those features into a tree of class,
 * action and feature nodes. The tree can be filtered or re-sorted. Keep, skip and discard commands
 * act on a Shift-click range and write the chosen state back to each SyncFeature. Check-in then
 * drops the decided changes from the service.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Autodesk.Gis.Map.Platform.SyncService;
using Autodesk.Map.GeoSpatialManager.MergeTool;
using Autodesk.Map.GeoSpatialManager.MergeTool.Model;
using Autodesk.Map.GeoSpatialManager.MergeTool.ViewModel;
using Xunit;

namespace CsTests
{
    [Collection("CurrentMap")]
    public class Part038_MergeToolTests
    {
        /// <summary>
        /// A stub client with no UI: it supplies the feature list and an id label, allows every
        /// merge and ignores display calls.
        /// </summary>
        private class Client : IMergeUIClientInterface
        {
            public readonly SyncService Service = new SyncService();
            public bool SupportsDiscardFeatures() => true;
            public bool CanSelectDeleted() => false;
            public void ShowAttributes(IList<FeatureModel> features) { }
            public void HighlightFeatures(IList<FeatureModel> features) { }
            public void UnhighlightAllFeatures() { }
            public void ZoomGoTo(IList<FeatureModel> features) { }
            public bool CanMergeTheCurrentChangeList(bool showMessage) => true;
            public SyncService GetSyncService() => Service;
            public void Synchronize(out bool treeRefreshed) { treeRefreshed = false; }
            public void RefreshMap() { }
            /// <summary>
            /// The "#" prefix is checked through FeatureIDUiRepresentation.
            /// </summary>
            public string GetUiRepresentationOfFeature(long featureId) => "#" + featureId;
        }

        // Parcels: new 1, 2 and modified 3; Roads (32-bit identity): deleted 4, in conflict.
        private static Client Changes()
        {
            var c = new Client();
            // Features are added out of id order (1, 4, 3, 2); the tree regroups them, and
            // check-in keeps the remaining ones in this order.
            c.Service.Features.Add(new SyncFeature { FID = 1, ClassName = "PARCEL", ClassCaption = "Parcels", EditState = EditStateType.New });
            c.Service.Features.Add(new SyncFeature { FID = 4, ClassName = "ROAD", ClassCaption = "Roads", EditState = EditStateType.Deleted, Conflict = ConflictType.Deleted, Int32Identity = true });
            c.Service.Features.Add(new SyncFeature { FID = 3, ClassName = "PARCEL", ClassCaption = "Parcels", EditState = EditStateType.Modified });
            c.Service.Features.Add(new SyncFeature { FID = 2, ClassName = "PARCEL", ClassCaption = "Parcels", EditState = EditStateType.New });
            // The client is static, so every test calls Changes() first to replace it.
            MergeToolDialog.ClientService = c;
            return c;
        }

        // A Shift+click on a node (the Shift key itself is read from WPF, which Mono lacks).
        private static void ShiftClick(MergeToolViewModel vm, TreeNodeBaseModel node)
            => typeof(MergeToolViewModel).GetMethod("ClickWithShift", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(vm, new object[] { node });

        /// <summary>
        /// Looks a feature up through the class-grouped tree; Single throws if the id is missing or
        /// appears twice.
        /// </summary>
        private static FeatureModel Feature(MergeToolViewModel vm, long id)
            => vm.Changes[0].FeatureClass.SelectMany(c => c.Actions).SelectMany(a => a.Features).Single(f => f.FeatureID == id);

        [Fact]
        public void LoadsChangesIntoTreeByClassThenByActionWithPreorderWeights()
        {
            Changes();
            var vm = new MergeToolViewModel();
            var root = vm.Changes.Single();
            // ChildCount counts the four features, not the classes.
            Assert.Equal(4, root.ChildCount);
            Assert.Equal(new[] { "Parcels", "Roads" }, root.FeatureClass.Select(c => c.FeatureClassCaption));
            var parcels = root.FeatureClass[0];
            Assert.Equal(new[] { "New", "Modified" }, parcels.Actions.Select(a => a.ActionName));
            // Weights number nodes in preorder: Parcels 1, New 2, features 1 and 2 as 3 and 4,
            // Modified 5, feature 3 as 6, Roads 7, Deleted 8, feature 4 as 9.
            Assert.Equal(new[] { 1, 2, 3, 4, 5, 6, 7, 8, 9 }, new[] { parcels.Weight, parcels.Actions[0].Weight, Feature(vm, 1).Weight, Feature(vm, 2).Weight,
                parcels.Actions[1].Weight, Feature(vm, 3).Weight, root.FeatureClass[1].Weight, root.FeatureClass[1].Actions[0].Weight, Feature(vm, 4).Weight });
            Assert.Equal("#1", Feature(vm, 1).FeatureIDUiRepresentation);
            // Changes without conflict are kept by default; the conflict waits for a decision.
            Assert.Equal(MergeStateType.Accept, Feature(vm, 3).Status);
            Assert.Equal(MergeStateType.None, Feature(vm, 4).Status);
            // Check-in stays disabled while a conflict has no decision.
            Assert.False(vm.CheckInAllCommand.CanExecute());

            vm.ChangeSortType();
            Assert.True(vm.IsSortByAction);
            Assert.Equal(new[] { "New", "Modified", "Deleted" }, root.FeatureActions.Select(a => a.ActionName));
            Assert.Equal(new[] { 1, 2, 3, 4 }, new[] { root.FeatureActions[0].Weight, root.FeatureActions[0].FeatureClasses[0].Weight, Feature(vm, 1).Weight, Feature(vm, 2).Weight });
            // New 1, Parcels 2, features 3 and 4, Modified 5, Parcels 6, feature 3 as 7, Deleted
            // 8, Roads 9, feature 4 as 10.
            Assert.Equal(10, Feature(vm, 4).Weight);
        }

        [Fact]
        public void FiltersByConflictAndByClassCaption()
        {
            Changes();
            var vm = new MergeToolViewModel();
            // Index 1 keeps only conflicting changes, index 2 opens the keyword panel and index 0
            // clears the filter.
            vm.FilterSelectedIndex = 1;
            Assert.Equal(new[] { "Roads" }, vm.Changes[0].FeatureClass.Select(c => c.FeatureClassCaption));

            vm.FilterSelectedIndex = 2;
            Assert.True(vm.IsPopPanelOpen);
            vm.InputKeyword = "ARC";
            // "ARC" matches "Parcels" regardless of case and does not match "Roads".
            Assert.Equal(new[] { "Parcels" }, vm.FilterResult);
            Assert.True(vm.IsPopOpen);
            vm.FilterResultSelected("parcels");
            Assert.False(vm.IsPopOpen);
            // Only the three Parcels features remain in view.
            Assert.Equal(3, vm.Changes[0].ChildCount);
            Assert.Equal(new[] { "Parcels" }, vm.Changes[0].FeatureClass.Select(c => c.FeatureClassCaption));

            vm.FilterSelectedIndex = 0;
            Assert.Equal(4, vm.Changes[0].ChildCount);
        }

        [Fact]
        public void KeepSkipDiscardSetMergeStateOfRangeAndCheckInSynchronizes()
        {
            var client = Changes();
            var vm = new MergeToolViewModel();
            // Skip is disabled while nothing is selected.
            Assert.False(vm.SkipFeatureCommand.CanExecute());

            // No anchor: the range runs from the top to the clicked feature (Parcels 1, 2, 3).
            ShiftClick(vm, Feature(vm, 3));
            vm.SkipFeatureCommand.Execute();
            Assert.Equal(new[] { MergeStateType.Skip, MergeStateType.Skip, MergeStateType.Skip, MergeStateType.None },
                new long[] { 1, 2, 3, 4 }.Select(id => Feature(vm, id).Status).ToArray());
            // The command writes the state through to the service's SyncFeature as well as the
            // tree node.
            Assert.Equal(MergeStateType.Skip, client.Service.Features.Single(f => f.FID == 2).MergeState);

            // Among the conflicts only, the range holds the one conflict.
            vm.FilterSelectedIndex = 1;
            ShiftClick(vm, Feature(vm, 4));
            vm.DiscardFeatureCommand.Execute();
            Assert.Equal(MergeStateType.Discard, client.Service.Features.Single(f => f.FID == 4).MergeState);
            // Feature 3, hidden by the filter, keeps its Skip.
            Assert.Equal(MergeStateType.Skip, client.Service.Features.Single(f => f.FID == 3).MergeState);
            vm.FilterSelectedIndex = 0;
            // Once the conflict has a decision, check-in becomes available.
            Assert.True(vm.CheckInAllCommand.CanExecute());

            ShiftClick(vm, Feature(vm, 1));
            vm.KeepFeatureCommand.Execute();
            Assert.Equal(MergeStateType.Accept, client.Service.Features.Single(f => f.FID == 1).MergeState);

            vm.CheckInAllCommand.Execute();
            // Kept and discarded changes leave the list; the skipped ones (2, 3) stay for later.
            Assert.Equal(new long[] { 3, 2 }, client.Service.Features.Select(f => f.FID));
            // Only the two skipped features are left in the tree.
            Assert.Equal(2, vm.Changes[0].ChildCount);
        }
    }
}
