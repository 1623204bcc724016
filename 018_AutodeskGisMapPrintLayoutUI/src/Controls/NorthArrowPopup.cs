/*
 * Supplies the north-arrow specifics that the shared element popup base class asks for: the
 * element type, the per-document most-recently-used list held by PrintLayoutElementHelper, the
 * predefined list and the header text for custom loading. On opening, it fills the predefined list
 * from the blocks of a fixed drawing in FolderPath, at the preview size, if the list is empty, and
 * only then hands on to the base class. A request to load a custom element opens LoadNorthArrowDlg
 * modally at the same preview size.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Autodesk.AutoCAD.ApplicationServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    /// <summary>
    /// <c>NorthArrowPopup</c> class represents the popup of print layout element NorthArrow.
    /// </summary>
    public class NorthArrowPopup : PrintLayoutElementPopup
    {
        /// <summary>
        /// Starts empty, and OnOpened replaces it with the loaded blocks through the PreDefineList
        /// setter.
        /// </summary>
        ObservableCollection<PrintLayoutElementViewModel> _PreDefineItems = new ObservableCollection<PrintLayoutElementViewModel>();

        /// <summary>
        /// Constructor
        /// </summary>
        public NorthArrowPopup()
        {
            // The 64 by 64 preview size is passed both to block loading and to the custom load
            // dialog.
            PreviewHeight = PreviewWidth = 64;
        }

        protected override void OnOpened(EventArgs e)
        {
            const string strfile = "Map - North Arrows.dwg";
            var path = Path.Combine(FolderPath, strfile);

            // Loading happens only while the list is null or empty, so later openings reuse the
            // blocks; if a load returns nothing, it is tried again on the next opening.
            if (null == PreDefineList || PreDefineList.Count == 0)
            {
                PreDefineList = PrintLayoutElementHelper.LoadBlocks(path, PreviewWidth, PreviewHeight);
            }
            // The list is filled before the base handling runs, so that handling already sees the
            // loaded items.
            base.OnOpened(e);
        }

        protected override void OnCustomPleLoadRequested()
        {
            var dlg = new LoadNorthArrowDlg(PreviewWidth, PreviewHeight);
            // set autocad as owner
            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(dlg);
        }

        #region Abstract Members

        protected override PrintLayoutElementType PLEType
        {
            get { return PrintLayoutElementType.NorthArrow; }
        }
        /// <summary>
        /// Keyed by Document, so each open drawing keeps its own recent north arrows.
        /// </summary>
        protected override Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>> MRUDicPerDocument
        {
            get { return PrintLayoutElementHelper.NorthArrowMRUDictionaryPerDocument; }
        }
        protected override ObservableCollection<PrintLayoutElementViewModel> PreDefineList
        {
            get { return _PreDefineItems; }
            set { _PreDefineItems = value; }
        }
        public override string LoadElementsHeaderText
        {
            get { return Properties.Resources.NorthArrowCustomLoad; }
        }

        #endregion
    }
}
