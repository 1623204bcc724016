/*
 * Configures the shared print layout element popup for legends. The first legend popup that opens
 * builds the predefined preview list at 64 by 64, and later legend popups reuse that list. Legend
 * popups also share one most-recently-used dictionary keyed by document. The load command browses
 * legend styles, and the customize and export header texts are empty unless their flags are set.
 */
#region Using directives


using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;

#endregion

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    public class LegendPopup : PrintLayoutElementPopup
    {
        public LegendPopup()
        {
            // Both dimensions are set before the popup opens because OnOpened passes them to the
            // helper that builds the predefined previews.
            this.PreviewHeight = this.PreviewWidth = 64;
        }

        protected override void OnOpened(EventArgs e)
        {
            // The backing list is static and starts out empty, so the first open of any legend
            // popup builds it and every later open reuses it.
            if (this.PreDefineList == null || this.PreDefineList.Count == 0)
            {
                // This runs before base.OnOpened because the base copies PreDefineList into the
                // selection control's DefaultItems.
                this.PreDefineList = PrintLayoutElementHelper.BuildPredefinedLegendViews(this.PreviewWidth, this.PreviewHeight);
            }

            base.OnOpened(e);
        }

        protected override void OnCustomPleLoadRequested()
        {
            // Passes ObjectId.Null rather than the id of an existing object.
            LegendHelper.BrowseLegendStyles(ObjectId.Null);
        }

        protected override PrintLayoutElementType PLEType
        {
            get
            {
                return PrintLayoutElementType.Legend;
            }
        }

        protected override Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>> MRUDicPerDocument
        {
            get
            {
                // Every legend popup returns this same helper dictionary, so MRU entries for a
                // document are shared across instances.
                return PrintLayoutElementHelper.LegendMRUDictionaryPerDocument;
            }
        }

        protected override ObservableCollection<PrintLayoutElementViewModel> PreDefineList
        {
            get
            {
                return _PreDefineItems;
            }
            set
            {
                _PreDefineItems = value;
            }
        }

        /// <summary>
        /// Being static, one assignment through the PreDefineList setter replaces the list for all
        /// legend popups.
        /// </summary>
        static private ObservableCollection<PrintLayoutElementViewModel> _PreDefineItems = new ObservableCollection<PrintLayoutElementViewModel>();

        public override string LoadElementsHeaderText
        {
            get
            {
                return Properties.Resources.LegendBrowseForStylesHeader;
            }
        }

        public override string CustomizeElementHeaderText
        {
            get
            {
                // AllowsCustomize defaults to false, so the header is empty until a caller enables
                // it.
                if (!this.AllowsCustomize)
                    return string.Empty;

                return Properties.Resources.LegendCustomizeItemText;
            }
        }

        public override string ExportLegendStyleHeaderText
        {
            get
            {
                // This works like CustomizeElementHeaderText but is gated by AllowExport.
                if (!this.AllowExport)
                    return string.Empty;

                return Properties.Resources.LegendStyleExportHeaderText;
            }
        }

        public bool AllowsCustomize
        {
            get;
            set;
        }

        public bool AllowExport
        {
            get;
            set;
        }
    }
}
