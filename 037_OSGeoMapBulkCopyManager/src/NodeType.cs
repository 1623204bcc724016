/*
 * Lists node kinds: schema parts, layer items, joins, calculated and survey entries.
 */
using System.Windows.Forms;

namespace OSGeo.Map.BulkCopyManager
{
    /// <summary>
    /// Members number from zero in listed order, so reordering or inserting shifts later values.
    /// </summary>
    public enum NodeType
    {
        Schema, Table, Class, Property, Geometry, 
        LayerHolder, Layer, LayerProperty, 
        Join, Calculated,
        Survey, SurveyPointClass, LayerGeometryProperty
    }
}
