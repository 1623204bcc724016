namespace Autodesk.Gis.Map.MapPublish
{
    /// <summary>
    /// The option to publish, whether to overwrite existing file or to create a new copy when file name exists.
    /// </summary>
    public enum PublishingOptions
    {
        /// <summary>
        /// Zero value, so an unset PublishingOptions defaults to Overwrite.
        /// </summary>
        Overwrite = 0,
        NewCopy = 1,
        Cancel = 2
    }; 
}
