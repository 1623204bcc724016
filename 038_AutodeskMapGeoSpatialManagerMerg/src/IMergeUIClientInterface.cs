using System.Collections.Generic;
using Autodesk.Map.GeoSpatialManager.MergeTool.Model;
using SS = Autodesk.Gis.Map.Platform.SyncService;

namespace Autodesk.Map.GeoSpatialManager.MergeTool
{
    /// <summary>
    /// What the merge tool asks of the program that hosts it: the sync service with the changed
    /// features, and the map actions on the features the user picked.
    /// </summary>
    public interface IMergeUIClientInterface
    {
        bool SupportsDiscardFeatures();
        bool CanSelectDeleted();
        void ShowAttributes(IList<FeatureModel> features);
        void HighlightFeatures(IList<FeatureModel> features);
        void UnhighlightAllFeatures();
        void ZoomGoTo(IList<FeatureModel> features);
        bool CanMergeTheCurrentChangeList(bool showMessage);
        SS.SyncService GetSyncService();
        void Synchronize(out bool treeRefreshed);
        void RefreshMap();
        string GetUiRepresentationOfFeature(long featureId);
    }
}
