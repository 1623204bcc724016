namespace AcMapFeatureEntityTooltipsManager.Properties
{
    /// <summary>The strings of the tooltips options.</summary>
    internal class Resource
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get { return resourceMan ?? (resourceMan = new System.Resources.ResourceManager("AcMapFeatureEntityTooltipsManager.Properties.Resource", typeof(Resource).Assembly)); }
        }

        internal static System.Globalization.CultureInfo Culture { get; set; }

        internal static string CreateCalculation { get { return ResourceManager.GetString("CreateCalculation", Culture); } }
        internal static string ManageCalculation { get { return ResourceManager.GetString("ManageCalculation", Culture); } }
        internal static string NoneSelectedItem { get { return ResourceManager.GetString("NoneSelectedItem", Culture); } }
        internal static string ExpressionItem { get { return ResourceManager.GetString("ExpressionItem", Culture); } }
    }
}
