/*
 * Adds grid surface behavior to the shared data grid. Clicking a row's parameters opens a modal
 * dialog that edits that item's grid parameters and output file, then resets the item's status and
 * the generate and add buttons. The add-files button opens a file dialog filtered to grid surface
 * source types.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media.Animation;
using Autodesk.AutoCAD.ApplicationServices;

namespace Autodesk.Gis.Map.PointCloud.UI.UserControls
{
    /// <summary>
    /// Interaction logic for GridSurfaceDataGrid.xaml
    /// </summary>
    public partial class GridSurfaceDataGrid : BaseDataGrid
    {
        public GridSurfaceDataGrid()
        {
            
            InitializeComponent();                      
        }    
        
        #region Implementation_Updates
        private void Parameters_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // The override is held for the whole handler, so it is disposed on every exit path,
            // including the early return.
            using (new PaletteSetRollUpOverride(ParentWindow))
            {
                DataGridItem griditem = CurrentItem as DataGridItem;

                if (griditem == null)
                {
                    return;
                }

                // Collects output files of standalone items that have a creation time, for the
                // dialog; the current item is included if it qualifies.
                List<string> SourceOutputs =
                             BaseList.Where(item => !item.IsFileInGroup && (null != item.CreationTimeString))
                                     .Select(item => item.OutputFile)
                                     .ToList();
                 
                // Grid parameters are initialized lazily on first use, so the dialog below never
                // reads uninitialized values.
                if (((DatumWrapper_GridSurface)griditem._imp._datumImp).HasGridParamsInitialized == false)
                {
                    ((DatumWrapper_GridSurface)griditem._imp._datumImp).InitGridCreateParams(griditem);
                }


                GridParamsDlg GridParamsDialog = new GridParamsDlg(griditem.GridParams, griditem.OutputFile, SourceOutputs);

                var rv = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalWindow(GridParamsDialog);


                // ShowModalWindow returns a nullable bool; the edits are applied only when the
                // dialog was accepted.
                if (rv.Value)
                {

                    griditem._imp.GridParams = GridParamsDialog.GridParams;
                    // The output file is assigned only when it changed.
                    if (griditem.OutputFile != GridParamsDialog.OutputFile)
                    {
                        griditem.OutputFile = GridParamsDialog.OutputFile;
                    }
                    // The status is reset after any accepted edit, even if nothing changed.
                    griditem.ResetStatus();

                    ResetGenerateAndAddButtons();


                }
            }
        }

        internal void btnAddFiles_Click(object sender, RoutedEventArgs e)
        {
            string filter = Properties.Resources.GridSurfaceSourceFilter;

            OpenDlgAndAddFiles(filter);
        }
        #endregion
    }
}
