/*
 * Lets the user pick which map the current viewport is associated with, or drop the association,
 * by sending AutoCAD commands to the active document. When the popup opens, the map names of the
 * working database are loaded into a static list shared by every instance. The entry for the
 * selected viewport's associated map is then preselected. A click on an item's text or Return on
 * the list sends _MAPASSOCVPWITHMAP with the chosen name, and the remove control sends
 * _MAPDISASSOCVP. Each of these actions, and Escape, closes the popup.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    /// <summary>
    /// Popup listing the maps a viewport can be associated with
    /// </summary>
    public partial class MapAssociationPopup : System.Windows.Controls.Primitives.Popup
    {
        public MapAssociationPopup()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Names are reloaded before Refresh so the preselection is matched against the current
        /// maps. Keyboard focus then goes to the list so that Return and Escape reach
        /// OnPreviewMap_KeyDown.
        /// </summary>
        protected override void OnOpened(EventArgs e)
        {
            base.OnOpened(e);
            LoadMapsNames();
            Refresh(Utils.SelectedViewport());
            Keyboard.Focus(this.listBox_Map);
        }

        private void OnPreviewMapSelected(object sender, RoutedEventArgs e)
        {
            // Only clicks whose original source is a TextBlock, the text of an item, trigger the
            // association; clicks elsewhere in the list are ignored.
            var item = e.OriginalSource as TextBlock;
            if (item == null)
                return;

            MapNamesViewModel pmap = this.listBox_Map.SelectedItem as MapNamesViewModel;
            if (pmap != null)
            {
                // The trailing newline ends the command input; for example, choosing a map named
                // Parcels sends _MAPASSOCVPWITHMAP Parcels followed by a newline.
                string command = "_MAPASSOCVPWITHMAP " + pmap.Name + "\n";
                // Queued on the active document with activation and inactive-document wrap-up off
                // and command echo on.
                Utils.ActiveDocument.SendStringToExecute(command, false, false, true);
                this.IsOpen = false;
            }
        }

        private void RemoveAssociation_Click(object sender, RoutedEventArgs e)
        {
            Utils.ActiveDocument.SendStringToExecute("_MAPDISASSOCVP\n", false, false, true);
            this.IsOpen = false;
        }

        private void OnPreviewMap_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                MapNamesViewModel pmap = this.listBox_Map.SelectedItem as MapNamesViewModel;
                if (pmap != null)
                {
                    string command = "_MAPASSOCVPWITHMAP " + pmap.Name + "\n";
                    Utils.ActiveDocument.SendStringToExecute(command, false, false, true);
                }
                // Return closes the popup even when no item is selected; in that case no command
                // is sent.
                this.IsOpen = false;
            }
            else if (e.Key == Key.Escape)
            {
                this.IsOpen = false;
            }
        }

        private void RemoveAssociation_Keydown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                string command = "_MAPDISASSOCVP\n";
                Utils.ActiveDocument.SendStringToExecute(command, false, false, true);
                this.IsOpen = false;
            }
            else if (e.Key == Key.Escape)
            {
                this.IsOpen = false;
            }
        }

        /// <summary>
        /// Rebuilds the shared _mapNames list from the maps of the working database. An exception
        /// from the map service is swallowed, leaving whatever entries were added before it.
        /// </summary>
        void LoadMapsNames()
        {
            _mapNames.Clear();
            Database databaseInstance = HostApplicationServices.WorkingDatabase;
            try
            {
                AcMapMapManagementService mapManagementService =
                AcMapMapManagementService.GetInstance(databaseInstance);

                AcMapMapCollection maps = mapManagementService.GetMaps();
                var names = maps.Select(map => map.Name);
                foreach (var name in names)
                {
                    MapNamesViewModel pmap = new MapNamesViewModel() { Name = name};
                    _mapNames.Add(pmap);
                }
                listBox_Map.ItemsSource = _mapNames;
            }
            catch(System.Exception)
            {}
        }

        /// <summary>
        /// Selects the list entry whose name equals the map associated with the given viewport. A
        /// null id, an unassociated viewport or a name that isn't in the list leaves nothing
        /// selected.
        /// </summary>
        private void Refresh(ObjectId viewportId)
        {
            // Cleared first so that a selection from an earlier open never survives when no match
            // is found.
            this.listBox_Map.SelectedItem = null;
       
            if (viewportId.IsNull == true)
            {
                return;
            }
            bool bSelectedItemNotFound = true;

            ObjectId vpId = viewportId;
            AcMapMapViewport vportCasted = AcMapMapViewport.GetInstance(vpId);

            if (vportCasted != null && vportCasted.GetIsAssociated())
            {
                AcMapMapManagementService mapManagementService =
                AcMapMapManagementService.GetInstance(vpId.Database);

                AcMapMapCollection maps = mapManagementService.GetMaps();
                OSGeo.MapGuide.MgMapBase map = vportCasted.GetAssociatedMap();
                // this can be null, if the map was deleted or project closed. 
                // then associated map Id is not a null, refers to invalid map
                string mapName = map != null ? map.Name : null;

                var q1 =
                    from pmap
                    in _mapNames
                    where (pmap.Name == mapName)
                    select pmap;

                // Gives null when no loaded entry has that name, so the selection stays empty.
                MapNamesViewModel req_map = q1.SingleOrDefault();
                if (req_map != null)
                {
                    this.listBox_Map.SelectedItem = req_map;
                    bSelectedItemNotFound = false; ;
                }
            }
            if (bSelectedItemNotFound && this.listBox_Map.SelectedItem != null)
            {
                this.listBox_Map.SelectedItem = null;
            }
        }

        static ObservableCollection<MapNamesViewModel> _mapNames
            = new ObservableCollection<MapNamesViewModel>();
    }
}
