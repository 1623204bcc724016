/*
 * Provides an abstract WPF popup for choosing a print layout element, with subclasses supplying
 * the MRU dictionary, predefined list and element type. On open, it can clear its command bindings
 * once, clears the selections in both lists, and registers an empty MRU collection for the active
 * document. It then loads the predefined items and the first five MRU items into the selection
 * control and focuses the MRU list. The select command closes the popup and, for an unhandled
 * request from the selection control, inserts the chosen element, adding it to the MRU only when
 * insertion succeeds. The load command defers to an overridable hook.
 */
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Windows.Shapes;

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    public abstract partial class PrintLayoutElementPopup : Popup
    {
        int _previewWidth;
        int _previewHeight;
        /// <summary>
        /// Records that CommandBindings has already been cleared, so later opens of this instance
        /// skip the clear.
        /// </summary>
        private bool bindingsCleared = false;

        protected PrintLayoutElementPopup()
        {
            InitializeComponent();

            string pdllocation = Utils.GetApplicationDirectory();
            // GetDirectoryName strips the trailing separator added by Combine. For example,
            // "C:\App" becomes "C:\App\Sample\Symbols\" and then "C:\App\Sample\Symbols".
            this.FolderPath = System.IO.Path.GetDirectoryName(System.IO.Path.Combine(pdllocation, "Sample\\Symbols\\"));
        
        }
       
        protected override void OnOpened(EventArgs e)
        {
            // This only happens when CommandBindingOverride is true, and it removes every binding
            // declared on this popup the first time it opens.
            if (this.CommandBindingOverride == true)
            {
                if (!bindingsCleared)
                {
                    this.CommandBindings.Clear();
                    bindingsCleared = true;
                }
            }
            // This step prevents a reopened popup from showing the previous pick as selected.
            selectionControl.listBoxPreDef.SelectedItem = null;
            selectionControl.listBoxMRU.SelectedItem = null;
            base.OnOpened(e);
            Document activeDoc = Utils.ActiveDocument;
            if (null != activeDoc)
            {
                // Adding an empty collection lets TryGetValue in BuildPrintlayoutElementViewModel
                // succeed, so MruItems is replaced with an empty list for a new document.
                if (!MRUDicPerDocument.ContainsKey(activeDoc))
                {
                    ObservableCollection<PrintLayoutElementViewModel> ac = new ObservableCollection<PrintLayoutElementViewModel>();
                    MRUDicPerDocument.Add(activeDoc, ac);
                }
            }
            BuildPrintlayoutElementViewModel();

            Keyboard.Focus(selectionControl.listBoxMRU);
        }

        protected void BuildPrintlayoutElementViewModel()
        {
            try
            {
                // DefaultItems is assigned before the document check, so predefined items appear
                // even with no active document.
                this.selectionControl.DefaultItems = this.PreDefineList;
                Document doc = Utils.ActiveDocument;
                if (null == doc)
                    return;

                ObservableCollection<PrintLayoutElementViewModel> templist;
                // If the document has no entry, MruItems keeps its previous value.
                if (MRUDicPerDocument.TryGetValue(doc, out templist))
                {
                    ObservableCollection<PrintLayoutElementViewModel> viewModelList = new ObservableCollection<PrintLayoutElementViewModel>();
                    if (templist != null && templist.Count > 0)
                    {
                        // This copies at most five items. With eight MRU entries, indices 0 to 4
                        // are shown and the stored list is left unchanged.
                        for (int i = 0; i < Math.Min(templist.Count, 5); i++)
                        {
                            viewModelList.Add(templist[i]);
                        }
                    }
                    this.selectionControl.MruItems = viewModelList;
                }
            } catch (System.Exception){}
        }

        void HandleSelectCommandExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            if (!IsOpen)
                return;

            // The source is captured before closing, and the popup then closes for any source,
            // including requests that are already handled.
            bool fromSelectionControl = (e.Source == this.selectionControl);
            this.IsOpen = false;

            if (!fromSelectionControl || e.Handled)
            {
                return;
            }

            PrintLayoutElementViewModel plevm = e.Parameter as PrintLayoutElementViewModel;
            if (plevm != null)
            {
                // The element is added to the MRU only when the insert handler reports success.
                if (PrintLayoutElementUICommands.HandlePrintLayoutElementSelectedForInsert(plevm, PLEType))
                {
                    PrintLayoutElementHelper.AddToMru(plevm, PLEType);
                }
            }
        }

        void HandleElementSelectedCanExeute(object sender, CanExecuteRoutedEventArgs e)
        {
            if (e.Handled)
            {
                return;
            }

            PrintLayoutElementViewModel plevm = e.Parameter as PrintLayoutElementViewModel;
            bool fromSelectionControl = (e.Source == this.selectionControl);
            // Requests from the selection control are answered and stopped here. For any other
            // source, CanExecute is false, Handled stays false and routing continues, so an outer
            // handler decides.
            e.CanExecute = fromSelectionControl && (null != plevm);
            e.ContinueRouting = !fromSelectionControl;
            e.Handled = fromSelectionControl;
        }

        void HandlePleLoadExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            if (e.Handled)
            {
                return;
            }

            this.OnCustomPleLoadRequested();
        }

        void HandlePleLoadCanExecute(object sender, CanExecuteRoutedEventArgs e)
        {
            // The load command is always enabled.
            e.CanExecute = true;
        }

        /// <summary>
        /// The base does nothing, and LegendPopup overrides this hook to browse legend styles.
        /// </summary>
        protected virtual void OnCustomPleLoadRequested()
        {
        }

        #region public members

        public int PreviewWidth
        {
            get
            {
                return _previewWidth;
            }
            set
            {
                _previewWidth = value;
            }
        }

        public int PreviewHeight
        {
            get
            {
                return _previewHeight;
            }
            set
            {
                _previewHeight = value;
            }
        }

        public string FolderPath
        {
            get;
            set;
        }

        public virtual string LoadElementsHeaderText
        {
            get;
            set;
        }

        public virtual string CustomizeElementHeaderText
        {
            get;
            set;
        }

        public virtual string ExportLegendStyleHeaderText
        {
            get;
            set;
        }

        /// <summary>
        /// When this is true, OnOpened clears CommandBindings on the first open.
        /// </summary>
        public bool CommandBindingOverride { get; set; }

        #endregion

        void Popup_KeyUp(object sender, KeyEventArgs e)
        {
            // Escape is handled on key up and only closes the popup.
            if (e.Key == Key.Escape)
            {
                this.IsOpen = false;
            }
        }


        /// <summary>
        /// OnOpened and BuildPrintlayoutElementViewModel use this whenever there is an active
        /// document, so subclasses used with a document override it.
        /// </summary>
        virtual protected Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>> MRUDicPerDocument
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// This list becomes the selection control's DefaultItems on every open.
        /// </summary>
        virtual protected ObservableCollection<PrintLayoutElementViewModel> PreDefineList { get; set; }

        /// <summary>
        /// The value is passed to both the insert handler and AddToMru to identify the element
        /// kind.
        /// </summary>
        virtual protected PrintLayoutElementType PLEType { get; set; }

    }
}
