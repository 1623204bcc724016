// Stand-in for the usage-reporting (telemetry) wrapper: waypoints hold their states and attributes;
// the reporting service is never initialized here, so nothing is sent anywhere.
using System.Collections.Generic;

namespace MC3DotNetWrapper
{
    public partial class mgMLAttribute
    {
        public mgMLAttribute(string name, string value) { Name = name; Value = value; }
        public string Name { get; }
        public string Value { get; }
    }

    public partial class mgMLState
    {
        public mgMLState(string name) { Name = name; }
        public string Name { get; }
        public List<mgMLAttribute> Attributes { get; } = new List<mgMLAttribute>();
        public void AddAttribute(mgMLAttribute attribute) => Attributes.Add(attribute);
    }

    public partial class mgMLWaypoint
    {
        public mgMLWaypoint(string name) { Name = name; }
        public string Name { get; }
        public List<mgMLState> States { get; } = new List<mgMLState>();
        public void AddState(mgMLState state) => States.Add(state);
    }

    public static partial class mgMLFacade
    {
        public static bool IsMC3Initialized() => false;
        public static bool IsMC3Active() => false;
        public static void WaypointReached(mgMLWaypoint waypoint) { }
    }
}
