namespace Autodesk.Map.Catalog.Resource.MapSession
{
    /// <summary>
    /// The names of the two sub-roots of a map session; each is also the path of its node's URI.
    /// </summary>
    public static class ConstantValue
    {
        public const string FEATURERESOURCES = "Feature resources";
        public const string OBJECTCLASSES = "Object classes";
    }
}
