// Stand-in for the FDO data access API (OSGeo.FDO.Schema.ClassDefinition): a feature class by its name.
namespace OSGeo.FDO.Schema
{
    public partial class ClassDefinition
    {
        public ClassDefinition() { }
        public ClassDefinition(string name) { Name = name; }
        public string Name { get; set; }
    }
}
