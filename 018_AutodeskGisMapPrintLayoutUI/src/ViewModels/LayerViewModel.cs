namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    using System.Collections.Generic;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.Gis.Map.Platform.Internal;

    /// <summary>
    /// One map layer as listed in the layer visibility popup of a viewport. Turning a layer off
    /// adds its name to the viewport's hidden layers; turning it on removes it.
    /// </summary>
    public class LayerViewModel : BaseViewModel
    {
        private bool _isOn;

        public LayerViewModel(string name, ObjectId viewportId, bool isVisible, bool isOn)
        {
            Name = name;
            ViewportId = viewportId;
            IsVisible = isVisible;
            _isOn = isOn;
        }

        public string Name { get; private set; }

        public ObjectId ViewportId { get; private set; }

        /// <summary>Whether the layer is visible in the map itself.</summary>
        public bool IsVisible { get; private set; }

        public bool IsOn
        {
            get { return _isOn; }
            set
            {
                if (_isOn == value) return;
                AcMapMapViewport vp = AcMapMapViewport.GetInstance(ViewportId);
                if (vp == null) return;
                List<string> hidden = new List<string>(vp.HiddenLayers ?? new List<string>());
                hidden.Remove(Name);
                if (!value) hidden.Add(Name);
                vp.HiddenLayers = hidden;
                SetValue(ref _isOn, value, "IsOn");
            }
        }

        public override string ToString()
        {
            return Name;
        }
    }
}
