// Stand-in for the FDO data access API (OSGeo.FDO.Expression, OSGeo.FDO.Filter, OSGeo.FDO.Commands):
// literal values, the filter base, and the property values that commands take.
using System.Collections.Generic;

namespace OSGeo.FDO.Expression
{
    public abstract class ValueExpression
    {
    }

    public class Int32Value : ValueExpression
    {
        public Int32Value() { }
        public Int32Value(int value) { Int32 = value; }
        public int Int32 { get; set; }
    }

    public class Int64Value : ValueExpression
    {
        public Int64Value() { }
        public Int64Value(long value) { Int64 = value; }
        public long Int64 { get; set; }
    }
}

namespace OSGeo.FDO.Filter
{
    public abstract class Filter
    {
    }
}

namespace OSGeo.FDO.Commands
{
    public class PropertyValue
    {
        public PropertyValue() { }
        public PropertyValue(string name, OSGeo.FDO.Expression.ValueExpression value)
        {
            Name = name;
            Value = value;
        }
        public string Name { get; set; }
        public OSGeo.FDO.Expression.ValueExpression Value { get; set; }
    }

    public class PropertyValueCollection
    {
        private readonly List<PropertyValue> _items = new List<PropertyValue>();
        public int Count { get { return _items.Count; } }
        public int Add(PropertyValue value) { _items.Add(value); return _items.Count - 1; }
        public PropertyValue GetItem(int index) { return _items[index]; }
    }
}
