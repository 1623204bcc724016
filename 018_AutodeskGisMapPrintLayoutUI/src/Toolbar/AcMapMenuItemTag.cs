/*
 * Holds a toolbar menu item's placeholder and owner-init flags. IsSet is true when either flag is
 * set.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    internal struct AcMapMenuItemTag
    {
        public bool IsOwnerInit { get; set; }

        public bool IsPlaceHolder { get; set; }

        public bool IsSet
        {
            get
            {
                return IsPlaceHolder || IsOwnerInit;
            }
        }
    }
}
