/*
 * Loads a custom scale bar block as a specialisation of LoadBlockDialog. The constructor sets the
 * scale bar title, builds the XAML content and then sets up the MRU data. The subclass reports the
 * ScaleBar element type and opens its own help topic. It exposes its own static MRU dictionary, so
 * entries outlive a single dialog instance.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using Autodesk.AutoCAD.Runtime;
    using System.Windows;
    using Autodesk.Gis.Map.Utilities;
    using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
    
    public class LoadScaleBarDlg : LoadBlockDialog
    {
        public LoadScaleBarDlg(int previewWidth, int previewHeight) : base(previewWidth, previewHeight)
        {
            // The title is set before InitializeComponent, ahead of InitializeMRU.
            this.Title = Properties.Resources.LoadScalebar;
            InitializeComponent();
            InitializeMRU();
        }

        protected override void btnHelp_Click(object sender, RoutedEventArgs e)
        {
            Utils.ShowHelp("map_load_custom_scale_bar_dialog_box");
        }

        #region Public Properties

        /// <summary>
        /// The PLE list corresponding to this panel type
        /// </summary>
        public override Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> MRUList
        {
            // Returns the class-level static dictionary rather than per-instance data.
            get { return _mruList; }
        }

        #endregion

        #region Public Enums

        public override PrintLayoutElementType PLEType
        {
            get { return PrintLayoutElementType.ScaleBar; }
        }

        #endregion

        #region Member Variables

        /// <summary>
        /// Keyed by string; each key maps to an observable collection of element view models.
        /// Because the field is static, every LoadScaleBarDlg shares it for the life of the
        /// process.
        /// </summary>
        private static Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> _mruList = new Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>>();

        #endregion
    }
}
