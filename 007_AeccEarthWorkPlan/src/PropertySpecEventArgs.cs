/*
 * Declares an event handler delegate and its argument class, which adds no data to
 * System.EventArgs.
 */
namespace AeccEarthWorkPlan
{
    public delegate void PropertySpecEventHandler(object sender, PropertySpecEventArgs e);
    
}

namespace AeccEarthWorkPlan
{
    /// <summary>The payload of PropertySpecEventHandler.</summary>
    public class PropertySpecEventArgs : System.EventArgs
    {
    }
}
