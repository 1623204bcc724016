/*
 * Runs a WPF dialog that collects MTEXT entities from the active drawing and writes them as
 * annotation features into a chosen SHP or PostgreSQL feature source. The selection comes from a
 * manual pick, a select-all, or a narrowing of either by a comma-separated layer list. The
 * resulting set is kept in _selectionSet, and layer narrowing stores its result in
 * _filteredSelectionSet, which takes precedence wherever the final set is read. While the dialog
 * is open, an editor SelectionAdded hook drops picked objects on unlisted layers. Loaded wires
 * that hook and the OK-enable logic, and OnClosed removes the hook.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Shared.UI;
using Autodesk.Gis.Map.Shared.WPFControls;
using Application = Autodesk.AutoCAD.ApplicationServices.Application;
using Utils = Autodesk.Gis.Map.Shared.Utils;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Interaction logic for ConvertMTextDialog.xaml
    /// </summary>
    public partial class ConvertMTextDialog : Window
    {
        #region Fields

        /// <summary>
        /// Last unfiltered selection result; null when nothing is selected or the prompt was
        /// cancelled.
        /// </summary>
        private SelectionSet _selectionSet;
        /// <summary>
        /// Narrowed copy of _selectionSet made by the layer window; any new selection resets it to
        /// null.
        /// </summary>
        private SelectionSet _filteredSelectionSet;
        /// <summary>
        /// Set only at the end of the Loaded handler, so the radio-button handler can tell whether
        /// the dialog has finished loading.
        /// </summary>
        private bool _isLoaded;

        private string _dataStoreReadOnlyMessage = string.Empty;
        private string _error = string.Empty;

        protected string _selectionPromptAdd = string.Empty;
        protected string _selectionPromptRemove = string.Empty;
        private string _annotationLayerName = string.Empty;

        #endregion

        #region Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ConvertMTextDialog()
        {
            InitializeComponent();
        }

        #endregion

        #region Methods

        protected virtual void ConvertMTextDialog_Loaded(object sender, RoutedEventArgs e)
        {
            // Resource strings are read here rather than in the constructor, so the error dialogs,
            // prompts and layer name all depend on Loaded having run.
            _dataStoreReadOnlyMessage = (string)FindResource("DataStoreReadOnlyMessage");
            _error = (string)FindResource("Error");
            _selectionPromptAdd = (string)FindResource("SelectionPromptAdd");
            _selectionPromptRemove = (string)FindResource("SelectionPromptRemove");
            _annotationLayerName = (string)FindResource("AnnotationLayerName");

            // Restricts the picker to feature sources from the two listed providers, and sets the
            // class name that annotation layers are created under.
            featureSourceControl.DesiredFeatureSourceInfo = DesiredFSInfo.FeatureSourcesOnly;
            featureSourceControl.FilterProviders = new List<string>()
            {
                FeatureServiceExtensions.SHPProvider,
                FeatureServiceExtensions.PostgreSQLProvider
            };
            featureSourceControl.FeatureClassName = _annotationLayerName;
            featureSourceControl.LoadFeatureSources();

            // Make it available in the first place
            string coordSysWKT = string.Empty;
            // GetCurrentMap is only consulted when a document is open; otherwise the control gets
            // an empty coordinate system.
            if (Application.DocumentManager.Count > 0)
            {
                var map = AcMapMap.GetCurrentMap();
                if (!string.IsNullOrEmpty(map.MapSRS))
                {
                    coordSysWKT = map.MapSRS;
                }
            }
            featureSourceControl.CoordSysWKT = coordSysWKT;
            // At first load _selectionSet is still null, so the label shows 0 and the OK button
            // starts disabled.
            setSelectedCount(_selectionSet);

            Util.AcadEditor.SelectionAdded += AcadEditor_SelectionAdded;
            // OK depends on both a non-empty selection and a chosen feature source, so a change in
            // either must re-check it.
            featureSourceControl.SelectionChanged += (s, a) => enableOKButton();

            _isLoaded = true;
        }

        private void enableOKButton()
        {
            // OK is enabled only when the set that will be converted (filtered if present, else
            // unfiltered) has at least one entity and a feature source is selected.
            var selSet = _filteredSelectionSet != null ? _filteredSelectionSet : _selectionSet;
            OKButton.IsEnabled = selSet != null && selSet.Count > 0 && null != featureSourceControl.SelectedFeatureSource;
        }

        /// <summary>
        /// Raises the <see cref="Window.Closed"/> event.
        /// </summary>
        /// <param name="e">Event arguments.</param>
        protected override void OnClosed(EventArgs e)
        {
            // Detaches from the shared editor so the layer filter stops acting on selections made
            // after the dialog closes.
            Util.AcadEditor.SelectionAdded -= AcadEditor_SelectionAdded;
        }

        private void AcadEditor_SelectionAdded(object sender, SelectionAddedEventArgs e)
        {
            var layerFilter = filterLayersTextBox.Text;
            // With this combination the handler returns early only when the filter box is empty;
            // any non-empty text goes on to filtering.
            if (!layerFilter.Contains("*") && string.IsNullOrEmpty(layerFilter) && string.IsNullOrWhiteSpace(layerFilter))
            {
                return;
            }

            // For "A,B" the list becomes ["A","B"]; for text made only of commas, such as ",,", no
            // entries survive and the raw text is used as one name.
            var layerFilterArray = layerFilter.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
            List<string> filteredLayers = new List<string>();
            if (layerFilterArray.Length == 0)
            {
                filteredLayers.Add(layerFilter);
            }
            else
            {
                filteredLayers.AddRange(layerFilterArray);
            }

            // Names are matched exactly, so "*" turns off filtering only as a whole entry (such as
            // "A,*"); "A*" is treated as a literal layer name.
            if (filteredLayers.Contains("*"))
            {
                return;
            }

            var doc = Application.DocumentManager.MdiActiveDocument;
            var editor = doc.Editor;
            var database = editor.Document.Database;
            using (var trans = database.TransactionManager.StartTransaction())
            {
                // The transaction is used only to open entities for reading their layer. Objects
                // whose layer is not in the list are removed from the pending selection by their
                // position in the added-objects list.
                var addedObjects = e.AddedObjects.Cast<SelectedObject>().Select(so => so.ObjectId).ToList();
                addedObjects.Select(objId => new { objId, ent = (Entity)trans.GetObject(objId, OpenMode.ForRead) })
                    .Where(a => !filteredLayers.Contains(a.ent.Layer))
                    .Select(a => a.objId)
                    .ToList()
                    .ForEach(p => e.Remove(addedObjects.IndexOf(p)));
            }
        }

        /// <summary>
        /// Called when Help button is pressed.
        /// </summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="args">Event arguments.</param>
        protected virtual void OnHelp(object sender, RoutedEventArgs args)
        {
            Application.InvokeHelp(null, "create_annotative_text_dialog_box");
        }

        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            // The layer-narrowed set is preferred. With no selection at all, nothing is written,
            // but the regen and close below still run.
            var finalSelSet = _filteredSelectionSet != null ? _filteredSelectionSet : _selectionSet;
            if (finalSelSet != null)
            {
                FeatureSource targetFS = featureSourceControl.SelectedFeatureSource;
                try
                {
                    string targetFeatureClass = _annotationLayerName;
                    // The layer name is passed by ref, so the callback uses whatever class name
                    // CreateAnnotationLayer settles on. The second delegate reports a read-only
                    // data store.
                    Utils.CreateAnnotationLayer(targetFS, ref targetFeatureClass,
                        (targetFSRes, selectedSchema) =>
                        {
                            // Qualified name is schema, colon, class; for schema "S" and class "C"
                            // the insert targets "S:C".
                            var targetFC = selectedSchema + ":" + targetFeatureClass;
                            var propValues = finalSelSet.ConvertMTextToAnnotation();
                            var updateCmd = new OSGeo.MapGuide.MgInsertFeatures(targetFC, propValues);
                            var cmdCol = new OSGeo.MapGuide.MgFeatureCommandCollection();
                            cmdCol.Add(updateCmd);

                            // All converted MTEXT property rows go into the target feature source
                            // as a single insert command.
                            Util.FeatureService.UpdateFeatures(targetFSRes, cmdCol, true);
                        },
                        () => Utils.ShowErrorDialog(_error, _dataStoreReadOnlyMessage));
                }
                catch (Exception ex)
                {
                    // A failure is only reported; the dialog still sets DialogResult true and
                    // closes.
                    Utils.ShowErrorDialog(_error, ex.Message);
                }
            }

            // Force display to repaint.
            Util.AcadEditor.Document.SendStringToExecute("regen ", false, false, false);

            DialogResult = true;
            Close();
        }

        private void selectManuallyRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            // Skips the prompt when Checked fires before the Loaded handler has run.
            if (_isLoaded)
            {
                selectMTextsManually();
            }
        }

        private void selectMTextsManually()
        {
            // Hands control to the drawing editor for the pick. The interaction is ended before
            // setSelectionSet so the dialog's label and OK button are updated after it regains
            // control.
            using (var interaction = Util.AcadEditor.StartUserInteraction(this))
            {
                // Get the user to select objects
                PromptSelectionResult selRes = Util.AcadEditor.GetSelection(
                    new PromptSelectionOptions
                    {
                        RejectObjectsOnLockedLayers = true,
                        RejectObjectsFromNonCurrentSpace = true,
                        MessageForAdding = _selectionPromptAdd,
                        MessageForRemoval = _selectionPromptRemove
                    },
                    getSelectionFilter());
                interaction.End();

                setSelectionSet(selRes);
            }
        }

        private void selectAllMTextRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            // Selects every MTEXT in the drawing without prompting; unlike the manual path, there
            // is no load guard.
            PromptSelectionResult selRes = Util.AcadEditor.SelectAll(getSelectionFilter());
            setSelectionSet(selRes);
        }

        private void setSelectedCount(SelectionSet selSet)
        {
            if (selSet != null)
            {
                // Shows the count followed by the localized suffix, e.g. "5 " plus the
                // SelectionCount text; a null set shows 0.
                selectedCountLabel.Content = selSet.Count.ToString() + " " + Resources["SelectionCount"];
            }
            else
            {
                selectedCountLabel.Content = 0.ToString() + " " + Resources["SelectionCount"];
            }

            enableOKButton();
        }

        protected virtual SelectionFilter getSelectionFilter()
        {
            // An OR group with a single operand, so only entities of type MTEXT pass. Being
            // virtual, a derived dialog can supply a wider filter used by every selection path.
            return new SelectionFilter(
                                     new TypedValue[] {
                                        new TypedValue((int)DxfCode.Operator, "<or"),
                                        new TypedValue((int)DxfCode.Start, "MTEXT"),
                                        new TypedValue((int)DxfCode.Operator, "or>")
                                     });
        }

        private void setSelectionSet(PromptSelectionResult result)
        {
            // Any new selection discards an earlier layer narrowing, which would otherwise still
            // take precedence over the new set.
            _filteredSelectionSet = null;
            if (result != null && result.Status == PromptStatus.OK)
            {
                _selectionSet = result.Value;
            }
            else
            {
                _selectionSet = null;
            }
            setSelectedCount(_selectionSet);
        }

        private void selectLayersButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var w = new SelectLayersWindow();
                var layerFilter = filterLayersTextBox.Text;
                // A non-empty filter without "*" preselects the named layers in the window, using
                // the same comma rule as the selection hook.
                if ((!layerFilter.Contains("*")) && (!string.IsNullOrEmpty(layerFilter) && !string.IsNullOrWhiteSpace(layerFilter)))
                {
                    var layerFilterArray = layerFilter.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                    if (layerFilterArray.Length > 0)
                    {
                        w.SelectedLayers = layerFilterArray;
                    }
                    else
                    {
                        w.SelectedLayers = new List<string>() { layerFilter };
                    }
                }
                else
                {
                    // Any "*" in the text preselects all layers; an empty box leaves SelectAll
                    // false.
                    w.SelectAll = layerFilter.Contains("*");
                }
                // see if the user accepted the changes
                var res = Application.ShowModalWindow(this, w);
                if (res.HasValue && res == true)
                {
                    filterLayersTextBox.Text = string.Join(",", w.SelectedLayers);
                    // In select-all mode the whole drawing is reselected through the MTEXT filter
                    // instead of narrowing the previous set.
                    if (selectAllMTextRadioButton.IsChecked == true)
                    {
                        setSelectionSet(Util.AcadEditor.SelectAll(getSelectionFilter()));
                    }
                    else
                    {
                        // Narrowing always starts from the unfiltered _selectionSet, so choosing
                        // layers again does not compound earlier narrowing.
                        List<ObjectId> objIds = new List<ObjectId>();
                        if (_selectionSet != null && _selectionSet.Count > 0)
                        {
                            var doc = Application.DocumentManager.MdiActiveDocument;
                            var editor = doc.Editor;
                            var database = editor.Document.Database;
                            using (var trans = database.TransactionManager.StartTransaction())
                            {
                                objIds.AddRange(_selectionSet.GetObjectIds()
                                    .Select(objId => new { objId, ent = (Entity)trans.GetObject(objId, OpenMode.ForRead) })
                                    .Where(a => w.SelectedLayers.Contains(a.ent.Layer))
                                    .Select(a => a.objId));
                            }
                            // Makes the narrowed IDs the editor's implied selection. If reading
                            // that back yields no set, one is built directly from the IDs.
                            editor.SetImpliedSelection(objIds.ToArray());
                            _filteredSelectionSet = editor.SelectImplied().Value ?? SelectionSet.FromObjectIds(objIds.ToArray());
                            setSelectedCount(_filteredSelectionSet);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure in the layer window or the narrowing is shown in a message box, and
                // the dialog stays open.
                MessageBox.Show(ex.Message);
            }
        }

        private void selectManuallyButton_Click(object sender, RoutedEventArgs e)
        {
            // Checking the radio button raises Checked, which starts the prompt. If it is already
            // checked, Checked will not fire, so the prompt is started directly.
            if (!selectManuallyRadioButton.IsChecked.Value)
            {
                selectManuallyRadioButton.IsChecked = true;
                //would trigger selectMTextsManually
            }
            else
            {
                selectMTextsManually();
            }
        }

        #endregion  // Methods
    }
}
