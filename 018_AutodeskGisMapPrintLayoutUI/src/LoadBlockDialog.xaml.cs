using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Collections.ObjectModel;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Desktop = Autodesk.AutoCAD.ApplicationServices;
using System.Windows.Input;
using Autodesk.Gis.Map.PrintLayout.UI.Controls;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public partial class LoadBlockDialog
    {
        #region members
        /// <summary>
        /// Static, so loaded block lists persist across dialog instances, keyed by lower-cased file
        /// name or the current-drawing label.
        /// </summary>
        static Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> _mruList =
            new Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>>();

        public static ObservableCollection<PrintLayoutElementViewModel>
            _currentDrawingBlocks = new ObservableCollection<PrintLayoutElementViewModel>();

        protected int _previewHeight = 64;
        protected int _previewWidth = 64;
        #endregion

        #region ctor
        public LoadBlockDialog(int previewWidth, int previewHeight)
        {
            InitializeComponent();

            _previewWidth = previewWidth;
            _previewHeight = previewHeight;
        }
        #endregion

        #region methods
        /// <summary>
        /// Create the initial MRU cache and refreshes the currently loaded 
        /// blocks list that put in the cache earlier.
        /// </summary>
        protected void InitializeMRU()
        {
            // The current-drawing entry is added once; afterwards its collection is cleared and
            // replaced on each refresh.
            if (!MRUList.Keys.Contains(Properties.Resources.CurrentDrawing))
            {
                //Create a collection entry for current drawing blocks
                MRUList.Add(Properties.Resources.CurrentDrawing, _currentDrawingBlocks);
            }

            //Refresh the current drawing blocks collection in the cache
            RefreshCurrentDrawingCollection();

            //Set the most recent entry in the cache for the current drawing blocks collection
            if (_currentDrawingBlocks != null)
                MRUList[Properties.Resources.CurrentDrawing] = _currentDrawingBlocks;

            //List the MRU collection of particular draiwng files hashed by the filename as a key.
            cmbFileName.ItemsSource = MRUList.Keys;
            // Assumes MRUList has at least one key, which the entry added above provides.
            cmbFileName.SelectedIndex = 0;
            cmbFileName.Text = cmbFileName.SelectedItem.ToString();
        }
        #endregion

        #region event handlers

        /// <summary>
        /// Add to the cache if the block doesn't exist in the cache otherwise
        /// just show the blocks that exist in the cache.
        /// </summary>
        protected void btnBrowse_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.OpenFileDialog dlg = new Microsoft.Win32.OpenFileDialog();
            dlg.AddExtension = false;
            dlg.CheckFileExists = true;
            dlg.Filter = "DWG (*.dwg)|*.dwg";
            dlg.DefaultExt = "dwg";
            bool? res = dlg.ShowDialog();

            if (res != null && res.HasValue && res.Value)
            {
                ObservableCollection<PrintLayoutElementViewModel> blocks = null;
                //current file still exist in mru list
                if (MRUList != null && MRUList.Keys.Contains(dlg.FileName, StringComparer.InvariantCultureIgnoreCase))
                {
                    blocks = MRUList[dlg.FileName.ToLower()];
                    lstBlocks.ItemsSource = blocks;
                    cmbFileName.Text = dlg.FileName.ToLower();
                    return;
                }
                else
                {
                    cmbFileName.Text = dlg.FileName;
                }

                try
                {
                    blocks = PrintLayoutElementHelper.LoadBlocks(dlg.FileName, _previewWidth, _previewHeight);
                }
                catch (Autodesk.AutoCAD.Runtime.Exception exep)
                {
                    // Only a not-a-DWG error is reported; any other failure leaves blocks null and
                    // the dialog returns quietly.
                    if ((int)Autodesk.AutoCAD.Runtime.ErrorStatus.NotDwgFile == (int)exep.ErrorStatus)
                    {
                        MessageBox.Show(Properties.Resources.UnsupportedFileFormat, "", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    }
                }
                catch (Exception)
                {
                }

                if (blocks == null)
                    return;

                lstBlocks.ItemsSource = blocks;
                // Files with no blocks are shown but not cached, so they are reloaded the next
                // time they are browsed.
                if (blocks.Count > 0)
                {
                    //add new entry and refresh the filenames drop down.
                    MRUList.Add(dlg.FileName.ToLower(), blocks);
                    cmbFileName.ItemsSource = MRUList.Keys;
                }
            }
        }

        protected void btnOk_Click(object sender, RoutedEventArgs e)
        {
            InsertSelectedElement();
        }

        protected void cmbFileName_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (cmbFileName.SelectedValue == null)
                return;

            string key = cmbFileName.SelectedValue.ToString();
            if (MRUList.Keys.Contains(key))
            {
                lstBlocks.ItemsSource = MRUList[key];
            }
        }

        protected virtual void btnHelp_Click(object sender, RoutedEventArgs e)
        {
        }

        private void lstBlocks_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ListBox lstBox = sender as ListBox;
            if (lstBox != null)
                btnOk.IsEnabled = lstBox.SelectedItems.Count > 0;
        }

        private void lstBlocks_PreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            InsertSelectedElement();
        }
        #endregion

        #region utility methods
        /// <summary>
        /// Whenever the current drawings opened, it rebuilds the collection, 
        /// This ensures that always the list is updated.
        /// </summary>
        private void RefreshCurrentDrawingCollection()
        {
            // If the current drawing is not open, remove still clear the collection.
            if (MRUList != null && MRUList.Keys.Contains(Properties.Resources.CurrentDrawing))
                MRUList[Properties.Resources.CurrentDrawing].Clear();

            // Get the database of the current drawing
            Autodesk.AutoCAD.DatabaseServices.Database db = Utils.ActiveDocument.Database;

            // If the current drawing is not open return
            if (null == db)
                return;

            // Load the block(s) from the Current Drawing
            _currentDrawingBlocks = PrintLayoutElementHelper.LoadBlocks(db, _previewWidth, _previewHeight);
        }

        /// <summary>
        /// Closes the dialog even when nothing is selected or insertion fails; the element is added
        /// to the MRU only after insertion reports success.
        /// </summary>
        private void InsertSelectedElement()
        {
            PrintLayoutElementViewModel selectedElement = (PrintLayoutElementViewModel)lstBlocks.SelectedItem;
            try
            {
                if (null != selectedElement && 
                    PrintLayoutElementUICommands.HandlePrintLayoutElementSelectedForInsert(selectedElement, PLEType))
                {
                    PrintLayoutElementHelper.AddToMru(selectedElement, PLEType);
                }

                // Close the Dialog.
                this.Close();
            }
            catch (Exception)
            {

            }
        }
        #endregion

        #region virtual
        /// <summary>
        /// Virtual so derived dialogs supply their own cache; InitializeMRU and the handlers expect
        /// it to be non-null.
        /// </summary>
        public virtual Dictionary<string, ObservableCollection<PrintLayoutElementViewModel>> MRUList { get; set; }

        public virtual PrintLayoutElementType PLEType { get; set; }
        #endregion

        #region static methods
        /// <summary>
        /// Provides the current drawing collection for use like dock window, etc.
        /// </summary>
        public static ObservableCollection<PrintLayoutElementViewModel> CurrentDrawingCollection()
        {
            return _currentDrawingBlocks;
        }
        #endregion
    }
}
