// Stand-in for the outside WPF control library's menu button: a toggle button that, while checked,
// shows its context menu below itself and unchecks when the menu closes.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace Autodesk.Gis.UI.VisualLibrary.CustomControls
{
    public partial class MenuButton : ToggleButton
    {
        protected override void OnChecked(RoutedEventArgs e)
        {
            base.OnChecked(e);
            if (ContextMenu == null) return;
            ContextMenu.PlacementTarget = this;
            ContextMenu.Placement = PlacementMode.Bottom;
            ContextMenu.Closed -= HandleMenuClosed;
            ContextMenu.Closed += HandleMenuClosed;
            ContextMenu.IsOpen = true;
        }

        private void HandleMenuClosed(object sender, RoutedEventArgs e) => IsChecked = false;
    }
}
