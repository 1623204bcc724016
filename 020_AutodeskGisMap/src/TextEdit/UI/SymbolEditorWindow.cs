/*
 * Lets the user pick a symbol from the symbol library or type a new name, then validates the
 * choice when OK is clicked. The constructor asks the SymbolManager for every symbol definition id
 * and loads each definition through the MapGuide resource service. It parses out each definition's
 * name and builds a case-insensitive map from name to id, which the name-keyed lookups below go
 * through. The names are listed in sorted order, and selecting one copies it into the name box and
 * calls ShowSymbolInfo. Callers read SymbolName, SymbolUri, Description, BlockName and the scaling
 * flags once the dialog closes with DialogResult true.
 */
namespace Autodesk.Gis.Map.TextEdit.UI
{
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Interop;

    using Autodesk.Gis.Map.Constants;
    using Autodesk.Gis.Map.Platform;
    using Autodesk.AutoCAD.ApplicationServices;
    using AcAp = Autodesk.AutoCAD.ApplicationServices;

    /// <summary>
    ///     Interaction logic for SymbolEditorWindow.xaml
    /// </summary>
    public partial class SymbolEditorWindow : Window
    {
        /// <summary>
        /// The scaling flags and block name are results read through the read-only properties. The
        /// OK handler forces the flags to true and the block name to empty for a new name.
        /// </summary>
        private bool _isLineWeightScalable;
        private bool _isTextHeightScalable;
        private string _blockName;

        /// <summary>
        /// Built with the current-culture ignore-case comparer, so "Arrow" and "ARROW" are the same
        /// key. A second definition whose name differs only by case makes the Add in the
        /// constructor throw.
        /// </summary>
        private Dictionary<string, string> _symbolNameToUri;


        //UI flow:
        //When user select a block from left list
        //if name exists in symbol library, then use existed property.
        //if name does not exist, user could enter a name that does not exist.(or use block name directly).
        public string SymbolName
        {
            get
            {
                // Guards against reads made before InitializeComponent has created the text box.
                if (this.symbolTextBox == null)
                {
                    return string.Empty;
                }

                // Trimmed, so typing "  Pin " yields "Pin". The OK check and the map lookups both
                // see the trimmed name.
                return this.symbolTextBox.Text.Trim();
            }
        }

        public string SymbolUri
        {
            get
            {
                int index = 0;
                // Scans the listed names in order and compares each to the typed name, ignoring
                // case. It returns the id mapped to the first match, or null when the typed name
                // is not in the library.
                foreach (string item in this.symbolListBox.Items)
                {
                    if (string.Equals(item, this.SymbolName, StringComparison.CurrentCultureIgnoreCase))
                    {
                        // The list items are the same names used as map keys, so this lookup finds
                        // an entry for every listed item.
                        return this._symbolNameToUri[item];
                    }
                    ++index;
                }
                return null;
            }
        }

        /// <summary>
        /// Unlike SymbolName, the description is returned untrimmed.
        /// </summary>
        public string Description
        {
            get
            {
                if (this.descriptionTextBox == null)
                {
                    return string.Empty;
                }

                return this.descriptionTextBox.Text;
            }
        }

        public bool IsLineWeightScalable
        {
            get
            {
                return this._isLineWeightScalable;
            }
        }

        public bool IsTextHeightScalable
        {
            get
            {
                return this._isTextHeightScalable;
            }
        }

        public string BlockName
        {
            get
            {
                return this._blockName;
            }
        }

        public SymbolEditorWindow()
        {
            this.InitializeComponent();

            Autodesk.Spatial.Studio.Fdo.SymbolManager manager = Autodesk.Spatial.Studio.Fdo.SymbolManager.GetInstance();
            IList<string> list = manager.GetAllItems();
            // The resource service is used to fetch the stored content of each symbol definition
            // id.
            AcMapResourceService rsc = (AcMapResourceService)AcMapServiceFactory.GetService(OSGeo.MapGuide.MgServiceType.ResourceService);

            this._symbolNameToUri = new Dictionary<string, string>(StringComparer.CurrentCultureIgnoreCase);

            List<string> titles = new List<string>();

            foreach(string symbolDefinitionID in list)
            {
                OSGeo.MapGuide.MgResourceIdentifier resID = new OSGeo.MapGuide.MgResourceIdentifier(symbolDefinitionID);
                // The byte reader's string form is the definition text parsed on the next step.
                OSGeo.MapGuide.MgByteReader reader = rsc.GetResourceContent(resID);

                string content = reader.ToString();

                Autodesk.Gis.ObjectModels.SymbolDefinition.SimpleSymbolDefinition symDefinition = new Autodesk.Gis.ObjectModels.SymbolDefinition.SimpleSymbolDefinition(content);

                // The map key is the name parsed from the definition, not the resource id, so
                // lookups by typed name work.
                this._symbolNameToUri.Add(symDefinition.Name, symbolDefinitionID);
                titles.Add(symDefinition.Name);
            }

            // Sorted with the default comparer, so the list order follows current-culture string
            // ordering.
            titles.Sort();
            foreach (string title in titles)
            {
                this.symbolListBox.Items.Add(title);
            }

            if (this.symbolListBox.Items.Count > 0)
            {
                // Selecting the first item raises SelectionChanged, which fills the name box and
                // the symbol info before the user acts.
                this.symbolListBox.SelectedIndex = 0;
            }
        }

        #region Event Handling

        private void symbolListBox_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // The list holds strings, so the selected item's text is the symbol name itself.
            this.symbolTextBox.Text = this.symbolListBox.SelectedItem.ToString();
            this.ShowSymbolInfo();
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            // A blank name leaves the dialog open. The TextChanged handler also keeps OK disabled
            // in that case.
            if(string.IsNullOrEmpty(this.SymbolName))
            {
                return;
            }

            //If name does not exist(in library or document), check whether name is valid
            if (!this._symbolNameToUri.ContainsKey(this.SymbolName))
            {
                //if name is not valid, give a hint.
                if (!Utils.IsNameValidated(this.SymbolName))
                {
                    // The warning is parented to this window's native handle, so it opens over the
                    // dialog, and the dialog stays open afterwards.
                    Utils.ShowWarningDialog((string)this.FindResource("Warning"),
                                                (string)this.FindResource("NameIsInvalidate.MainMessage"),
                                                (string)this.FindResource("NameIsInvalidate.ContentText"),
                                                new WindowInteropHelper(this).Handle);
                    return;
                }

                // A new name has no source block or stored description, so both are cleared and
                // both scaling flags default to true.
                this._blockName = string.Empty;
                this.descriptionTextBox.Text = string.Empty;     
                this._isLineWeightScalable = true;
                this._isTextHeightScalable = true;
            }
            else //If name exists, check whether exist any block in current document
            {
                // For a library name, OK is refused while no block name has been recorded for it.
                if (string.IsNullOrEmpty(this._blockName))
                {
                    Utils.ShowWarningDialog((string)this.FindResource("Warning"),
                                                string.Format((string)this.FindResource("CanNotFindBlock"), this.SymbolName),
                                                null,
                                                new WindowInteropHelper(this).Handle);
                    return;
                }
            }

            // Setting DialogResult to true is what tells the caller to read the properties. Close
            // then ends the dialog.
            this.DialogResult = true;
            this.Close();
        }

        private void helpButton_Click(object sender, RoutedEventArgs e)
        {
            // The help button and help command share one handler, so both open the same help
            // topic.
            this.OnHelp(sender, e);
        }

        private void OnHelp(object sender, RoutedEventArgs args)
        {
            AcAp.Application.InvokeHelp(null, "MAPEDITSYMBOL");
        }

        private void Window_Loaded(object sender, RoutedEventArgs args)
        {
            // Runs once the window is loaded, so it acts on a window that already exists.
            Utils.HideMinimizeAndMaximizeButtons(this);
        }

        private void symbolNameTextBox_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
        {
            // Uses the trimmed text, so a name made only of spaces keeps OK disabled.
            this.OkButton.IsEnabled = !string.IsNullOrEmpty(this.symbolTextBox.Text.Trim()); 
        }

        #endregion
    }
}
