/*
 * Shows, for a viewport the user picks, each layer of the map tied to that viewport and whether it
 * is on there. Each time the popup opens it clears the shared layer list, asks for a viewport and,
 * if that viewport has an associated map, adds one LayerViewModel per map layer. It then binds the
 * list to the list box and gives that box keyboard focus. Pressing Escape closes the popup.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    using System;
    using System.Collections.ObjectModel;
    using System.Windows;
    using System.Windows.Controls.Primitives;
    using System.Windows.Input;
    using Autodesk.Gis.Map.Platform.Internal;
    using Autodesk.Gis.Map.Platform;
    using OSGeo.MapGuide;
    using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
    using Autodesk.AutoCAD.DatabaseServices;

    /// <summary>
    /// Interaction logic for LayerVisibilityPopup.xaml
    /// </summary>
    public partial class LayerVisibilityPopup : Popup
    {
        #region Member Variables

        /// <summary>
        /// Static, so every instance of this popup fills and shows the same collection.
        /// </summary>
        private static ObservableCollection<LayerViewModel> _previewLayers = new ObservableCollection<LayerViewModel>();

        #endregion

        public LayerVisibilityPopup()
        {
            InitializeComponent();
        }

        protected override void OnOpened(EventArgs e)
        {
            base.OnOpened(e);

            // Clearing first drops the previous viewport's layers. The list box may still be bound
            // to this same collection from an earlier opening, so it shows empty if the selection
            // below is cancelled.
            _previewLayers.Clear();

            ObjectId selVpId = Utils.SelectViewport(null, null);

            // With no viewport picked, binding and focusing are skipped entirely.
            if (selVpId.IsNull)
            {
                return;
            }

            // Any exception while reading the map ends the loop early. The layers added before it
            // are still bound below.
            try
            {
                // Get the viewport
                AcMapMapViewport vp = AcMapMapViewport.GetInstance(selVpId);

                // Check if it is associated
                if (vp != null)
                {
                    if (vp.GetIsAssociated())
                    {
                        MgMapBase map = vp.AssociatedMap;
                        // Get all the layers in the map
                        MgLayerCollection mgLayers = map.GetLayers();

                        // Build a view model for each layer
                        foreach (AcMapLayer mapLayer in mgLayers)
                        {
                            bool isLayerOn = false;
                            // A layer counts as on only if the map shows it and the viewport does
                            // not hide it by name. For example, a visible layer whose name is in
                            // HiddenLayers is off.
                            if (mapLayer.Visible == true && vp.HiddenLayers.Contains(mapLayer.Name) == false)
                            {
                                isLayerOn = true; ;
                            }

                            // Both the map-level visibility and the per-viewport on state are
                            // passed, so the view model can tell the two apart.
                            LayerViewModel lyrVm = new LayerViewModel(mapLayer.Name, selVpId, mapLayer.Visible, isLayerOn);
                            _previewLayers.Add(lyrVm);
                        }
                    }
                }
            }
            catch (System.Exception)
            {
            }
            // This runs even when the viewport is not associated or loading failed, so the box
            // always binds to the current collection.
            BuildLayerViewModel();
            // Assign focus to the list box
            Keyboard.Focus(listBox_PreviewLayer);
        }

        #region Private Methods

        private void BuildLayerViewModel()
        {
            try
            {
                listBox_PreviewLayer.ItemsSource = _previewLayers;
            }
            catch (System.Exception)
            {
            }
        }

        #endregion

        #region UI events

        private void Popup_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                // Close the popup if Esc is clicked
                this.IsOpen = false;
            }
        }

        #endregion
    }
}
