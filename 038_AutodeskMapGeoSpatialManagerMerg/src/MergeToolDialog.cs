namespace Autodesk.Map.GeoSpatialManager.MergeTool
{
    /// <summary>
    /// The "Merge changes" panel's link to the program that hosts it: the host hands in its client
    /// service and places the control this returns in its window.
    /// </summary>
    public static class MergeToolDialog
    {
        public static IMergeUIClientInterface ClientService { get; set; }

        public static MergeToolControl CreateControl(IMergeUIClientInterface clientService)
        {
            ClientService = clientService;
            return new MergeToolControl();
        }
    }
}
