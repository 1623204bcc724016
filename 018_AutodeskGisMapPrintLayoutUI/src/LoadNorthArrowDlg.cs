/*
 * Loads a custom north arrow block by configuring LoadBlockDialog with a title, help topic and
 * NorthArrow element type. It uses a static MRU dictionary keyed by string that all instances
 * share.
 */
#region Using directives


using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;

#endregion

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public class LoadNorthArrowDlg : LoadBlockDialog
    {
        public LoadNorthArrowDlg(int previewWidth, int previewHeight)
          : base(previewWidth, previewHeight)
        {
            InitializeComponent();

            this.Title = Properties.Resources.LoadNorthArrow;
            // This call is made after InitializeComponent and the title are set.
            InitializeMRU();
        }

        protected override void btnHelp_Click(object sender, RoutedEventArgs e)
        {
            Utils.ShowHelp("map_load_custom_north_arrow_dialog_box");
        }

        public override Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> MRUList
        {
            get
            {
                return _mruList;
            }
        }

        public override PrintLayoutElementType PLEType
        {
            get
            {
                return PrintLayoutElementType.NorthArrow;
            }
        }

        /// <summary>
        /// Being static, all north arrow dialogs read and update the same MRU entries.
        /// </summary>
        private static Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> _mruList = new Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>>();
    }
}
