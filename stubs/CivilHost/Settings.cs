// Stand-in for the civil host's drawing settings (Autodesk.Civil.Settings): drawing units and the
// layer each kind of civil object is drawn on.
using System.Collections.Generic;

namespace Autodesk.Civil.Settings
{
    public enum DrawingUnitType { Feet = 30, Meters = 2 }

    public enum SettingsObjectLayerType
    {
        Alignment, AlignmentLabeling, Profile, ProfileLabeling, Site, SampleLine, SampleLineLabeling, Section,
        Surface, SurfaceLegendTable, Pipe, Structure, Corridor, Assembly, Subassembly, Intersection
    }

    public partial class SettingsRoot
    {
        public SettingsDrawing DrawingSettings { get; } = new SettingsDrawing();
    }

    public partial class SettingsDrawing
    {
        public SettingsUnitZone UnitZoneSettings { get; } = new SettingsUnitZone();
        public SettingsObjectLayers ObjectLayerSettings { get; } = new SettingsObjectLayers();
    }

    public partial class SettingsUnitZone
    {
        public DrawingUnitType DrawingUnits { get; set; } = DrawingUnitType.Feet;
    }

    public partial class SettingsObjectLayers
    {
        private readonly Dictionary<SettingsObjectLayerType, SettingsObjectLayer> layers = new Dictionary<SettingsObjectLayerType, SettingsObjectLayer>();
        public SettingsObjectLayer GetObjectLayerSetting(SettingsObjectLayerType settingsType)
        {
            // A layer setting is built here the first time it is asked for, named "C-" plus the
            // upper-case object type (Surface gives "C-SURFACE"), whereas the host reads each
            // object type's layer setting from the settings stored in the drawing.
            if (!layers.TryGetValue(settingsType, out var l))
                layers[settingsType] = l = new SettingsObjectLayer { LayerName = "C-" + settingsType.ToString().ToUpperInvariant(), ObjectType = settingsType };
            return l;
        }
    }

    public partial class SettingsObjectLayer
    {
        public string LayerName { get; set; }
        public SettingsObjectLayerType ObjectType { get; set; }
        public bool Locked { get; set; }
    }
}
