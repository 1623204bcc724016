/*
 * Loads one map layer's tooltip settings into bindable lists and writes the user's choices back
 * into the layer definition resource. The constructor calls ReadDataFromLayer, which parses the
 * layer definition and fills the calculation and property check lists. It also reads display flags
 * from ExtendedData1, builds the combo lists through PopulateURLSelectionList and
 * AddSpecialItemToSelectionList, and prepares the calculation button context. Public properties
 * expose this state for binding. WriteDataToLayer then rebuilds the property mappings and URL
 * data, merges the flags back into ExtendedData1 with WriteExtendedData, and saves the serialized
 * definition before refreshing the layer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Windows;
using System.Collections.ObjectModel;
using Autodesk.Gis.ObjectModels.LayerDefinition;
using Autodesk.Gis.ObjectModels.FeatureSource;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Platform;

using AcApp = Autodesk.AutoCAD.ApplicationServices.Application;
using AcDb = Autodesk.AutoCAD.DatabaseServices;

using OSGeo.MapGuide;
using System.Text.RegularExpressions;

namespace AcMapFeatureEntityTooltipsManager
{
    /// <summary>
    /// This class acts as the context for populating the tooltips options dialog box
    /// </summary>
    public class TooltipsOptionsContext
    {
        #region Constructor
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="layerName">layerName</param>
        public TooltipsOptionsContext(string layerName)
        {
            // A null or empty name is rejected before any map lookup.
            if (string.IsNullOrEmpty(layerName))
            {
                throw new ArgumentNullException("layerName");
            }
            currentLayerName = layerName;
            _layer = null;
            _layerDef = null;
            _vectorLayerDef = null;
            urlExpression = string.Empty;
            descExpression = string.Empty;
            urlOverride = string.Empty;
            descOverride = string.Empty;
            // Stays true unless ReadExtendedData finds an IsDefault tag that encloses text. While
            // it is true and no mappings exist, the first three properties are checked.
            _isDefault = true;
            // Reading runs inside the constructor, so every list is filled before the dialog is
            // built. If the map lacks the layer, the lists stay empty and WriteDataToLayer later
            // does nothing.
            ReadDataFromLayer();
        }

        #endregion

        #region Field
        /// <summary>
        /// Group of properties
        /// </summary>
        private readonly ObservableCollection<CheckItem> _propertyGroup = new ObservableCollection<CheckItem>(); 

        /// <summary>
        /// Group of Calculations
        /// </summary>
        private readonly ObservableCollection<CheckItem> _calculationGroup = new ObservableCollection<CheckItem>();

        /// <summary>
        /// Combo sources for the URL and description values. After loading, each list starts with
        /// the NoneSelectedItem entry, which WriteDataToLayer saves as an empty string.
        /// </summary>
        private readonly ObservableCollection<string> urlSelList = new ObservableCollection<string>();
        private readonly ObservableCollection<string> descSelList = new ObservableCollection<string>();
        private readonly ObservableCollection<string> urlOverrideList = new ObservableCollection<string>();
        private readonly ObservableCollection<string> descOverrideList = new ObservableCollection<string>();
        /// <summary>
        /// Filled near the end of ReadDataFromLayer and exposed as CalculationButtonContext.
        /// </summary>
        private readonly CalcluationContext _calculationContext = new CalcluationContext();

        /// <summary>
        /// Display URL or not
        /// </summary>
        private const string showUrStartlTag = "<ShowUrl>";

        /// <summary>
        /// Display Description or not
        /// </summary>
        private const string showDescStartTag = "<ShowDesc>";
        /// <summary>
        /// Each end tag's position is extended to its last character, so WriteExtendedData can
        /// remove the whole span from start tag to end tag.
        /// </summary>
        private const string showUrEndlTag = "</ShowUrl>";
        private const string showDescEndTag = "</ShowDesc>";
        /// <summary>
        /// WriteExtendedData appends this tag with False inside when it is missing and never
        /// removes it. After any save, ReadExtendedData therefore clears _isDefault.
        /// </summary>
        private const string isDefaultStartTag = "<IsDefault>";
        private const string isDefaultEndTag = "</IsDefault>";

        /// <summary>
        /// Set only when the current map contains the layer. WriteDataToLayer writes to its
        /// LayerDefinition id and refreshes it.
        /// </summary>
        private MgLayerBase _layer;
        private LayerDefinition _layerDef;
        /// <summary>
        /// Null when the layer is missing, its content is unreadable, or it is not a vector layer.
        /// WriteDataToLayer skips saving in that case.
        /// </summary>
        private VectorLayerDefinition _vectorLayerDef;
        /// <summary>
        /// Saved URL data values. An empty string means unset, both when preselecting combos and
        /// when deciding whether WriteDataToLayer creates URL data.
        /// </summary>
        private string urlExpression;
        private string descExpression;
        private string urlOverride;
        private string descOverride;
        private string currentLayerName;
        private bool _isDefault;

        /// <summary>
        /// Gets the primary feature class property names from the map host
        /// </summary>
        /// <returns></returns>
        private static bool GetPrimaryFeatureClassPropertyNames(string layerName, bool flag, [In, Out, MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.LPWStr)]
        string[] propNames, ref Int32 size)
        {
            // PopulateURLSelectionList calls this twice. The first call passes a null array and
            // reads a count into size. The second passes an array of that length and uses only the
            // first size entries if it returns true.
            return ManagedInternal.LayerHelper.GetPrimaryFeatureClassPropertyNames(layerName, flag, propNames, ref size);
        }

        #endregion

        #region Public property

        /// <summary>
        /// Current Selected Layer name
        /// </summary>
        public string CurrentLayerName
        {
            get
            {
                return currentLayerName;
            }
        }

        /// <summary>
        /// Properties bindable
        /// </summary>
        public ObservableCollection<CheckItem> PropertyGroup
        {
            get
            {
                return _propertyGroup;
            }
        }

        /// <summary>
        /// Calculations bindable
        /// </summary>
        public ObservableCollection<CheckItem> CalculationGroup
        {
            get
            {
                return _calculationGroup;
            }
        }

        ///<summary>
        ///URL selection List
        ///</summary>
        public ObservableCollection<string> UrlSelectionList
        {
            // Order after loading: NoneSelectedItem, then qualifying string property names, then a
            // saved expression that is not already listed, then ExpressionItem last.
            get
            {
                return urlSelList;
            }
        }

        ///<summary>
        ///Description selection List
        ///</summary>
        public ObservableCollection<string> DescriptionSelectionList
        {
            get
            {
                return descSelList;
            }
        }

        ///<summary>
        ///URL override List
        ///</summary>
        public ObservableCollection<string> UrlOverrideList
        {
            // Holds only writable string properties, with NoneSelectedItem first. Neither
            // ExpressionItem nor the saved value is appended here.
            get 
            { 
                return urlOverrideList; 
            }
        }

        ///<summary>
        ///Description override List
        ///</summary>
        public ObservableCollection<string> DescriptionOverrideList
        {
            get 
            { 
                return descOverrideList; 
            }
        }

        /// <summary>
        /// Calculation Button Content
        /// </summary>
        public CalcluationContext CalculationButtonContext
        {
            get
            {
                return _calculationContext;
            }
        }

        /// <summary>
        /// Display url or not
        /// </summary>
        public bool IsUrlDisplay
        {
            // True when ExtendedData1 contains the ShowUrl start tag. WriteExtendedData adds or
            // removes that tag to match this flag.
            get;
            set;
        }
        /// <summary>
        /// Display Description or not
        /// </summary>
        public bool IsDescDisplay
        {
            get;
            set;
        }

        /// <summary>
        /// The URL selected at expression editor
        /// </summary>
        public string SelectedUrl
        {
            // AddSpecialItemToSelectionList sets this to the saved expression or to
            // NoneSelectedItem. WriteDataToLayer saves an empty string when it matches the first
            // list entry.
            get;
            set;
        }

        /// <summary>
        /// The Description selected at expression editor
        /// </summary>
        public string SelectedDesc
        {
            get;
            set;
        }

        /// <summary>
        /// The Url override value selected in combo
        /// </summary>
        public string SelectedUrlOverride
        {
            get;
            set;
        }

        /// <summary>
        /// The desc override value selected in combo
        /// </summary>
        public string SelectedDescOverride
        {
            get;
            set;
        }
        #endregion

        /// <summary>
        /// Write the tooltip options to the layer
        /// </summary>
        public void WriteDataToLayer()
        {
            // Nothing was loaded for a vector layer, so there is no definition to update.
            if (_vectorLayerDef == null)
            {
                return;
            }
            // Keep selected properties
            NameStringPairCollection nameStringPairs = _vectorLayerDef.PropertyMappings;
            // Mappings are rebuilt from scratch: checked properties first, then checked
            // calculations. Each pair uses the item text as both Name and Value.
            nameStringPairs.Clear();

            var selectedProperties =
            from checkItem in _propertyGroup
            where (checkItem.IsChecked == true)
            select new NameStringPair()
            {
                Name = checkItem.Text,
                Value = checkItem.Text
            };
            foreach (NameStringPair nameStringPair in selectedProperties)
            {
                nameStringPairs.Add(nameStringPair);
            }

            // Keep selected calculations
            var selectedCalculations =
            from checkItem in _calculationGroup
            where (checkItem.IsChecked == true)
            select new NameStringPair()
            {
                Name = checkItem.Text,
                Value = checkItem.Text
            };
            foreach (NameStringPair nameStringPair in selectedCalculations)
            {
                nameStringPairs.Add(nameStringPair);
            }

            // Index 0 is the NoneSelectedItem entry inserted by AddSpecialItemToSelectionList, so
            // choosing it saves an empty string. A value missing from the list gives IndexOf -1
            // and is saved unchanged.
            urlExpression         = UrlSelectionList.IndexOf(SelectedUrl) == 0              ? string.Empty : SelectedUrl;
            urlOverride           = UrlOverrideList.IndexOf(SelectedUrlOverride) == 0       ? string.Empty : SelectedUrlOverride;
            descExpression        = DescriptionSelectionList.IndexOf(SelectedDesc) == 0     ? string.Empty : SelectedDesc;
            descOverride          = DescriptionOverrideList.IndexOf(SelectedDescOverride) == 0 ? string.Empty : SelectedDescOverride;

            URLDataType urlData = null;
            // URL data is created only when at least one of the four values is set. Otherwise
            // UrlData becomes null and any earlier URL data is dropped.
            if (!string.IsNullOrEmpty(urlExpression) ||
                !string.IsNullOrEmpty(urlOverride) ||
                !string.IsNullOrEmpty(descExpression) ||
                !string.IsNullOrEmpty(descOverride))
            {
                urlData                       = new URLDataType();
                urlData.Content               = urlExpression;
                urlData.ContentOverride       = urlOverride;
                urlData.Description           = descExpression;
                urlData.DescriptionOverride   = descOverride;
            }

            _vectorLayerDef.UrlData = urlData;
            // The display flags and the IsDefault tag are merged into the existing extended text,
            // which is not replaced.
            _vectorLayerDef.ExtendedData1 = WriteExtendedData(_vectorLayerDef.ExtendedData1);

            // Serialize the resource content into byte array
            string ldfCnt = _layerDef.Serialize(false);
            // The whole definition is serialized and written over the layer's definition resource.
            // The layer is then refreshed so it redraws with the new settings.
            byte[] utf8FileBytes = Util.StringToBytes(ldfCnt);
            MgByteSource byteSource = new MgByteSource(utf8FileBytes, utf8FileBytes.Length);
            Util.ResourceService.SetResource(_layer.LayerDefinition, byteSource.GetReader(), null);
            _layer.ForceRefresh();
            return;
        }


        /// <summary>
        /// Read the tooltip options from the current layer and initialize the property list
        /// </summary>
        private void ReadDataFromLayer()
        {
            // The layer is looked up by name in the current map. An unknown name leaves every list
            // empty and _vectorLayerDef null.
            MgLayerCollection layers = AcMapMap.GetCurrentMap().GetLayers();
            if (layers.Contains(currentLayerName))
            {
                _layer = layers.GetItem(currentLayerName);
                MgResourceIdentifier layerDefID = _layer.LayerDefinition;

                MgByteReader byteReader = null;
                byteReader = Util.ResourceService.GetResourceContent(layerDefID);

                if (byteReader == null)
                {
                    return;
                }
                // Get the vectorlayer definition
                string nonParsedLayerDefinition = byteReader.ToString();           
                // Parsed from the resource text. Only a vector base definition passes the null
                // check below; other layer kinds load nothing.
                _layerDef = new LayerDefinition(nonParsedLayerDefinition);
                try
                {
                    _vectorLayerDef = _layerDef.BaseLayerDefinition as VectorLayerDefinition;
                    if (_vectorLayerDef != null)
                    {           
                        // Read extended data at first                    
                        if (_vectorLayerDef.UrlData != null)
                        {
                            urlExpression       = _vectorLayerDef.UrlData.Content;
                            urlOverride         = _vectorLayerDef.UrlData.ContentOverride;
                            descExpression      = _vectorLayerDef.UrlData.Description;
                            descOverride        = _vectorLayerDef.UrlData.DescriptionOverride;
                        }
                        NameStringPairCollection nameStringPairs = _vectorLayerDef.PropertyMappings;
                        // Calculated properties are read from the feature source's extensions, so
                        // that resource is fetched separately from the layer definition.
                        var resourceService = AcMapServiceFactory.GetService(MgServiceType.ResourceService) as MgResourceService;
                        MgResourceIdentifier featureSourceId = new MgResourceIdentifier(_layer.GetFeatureSourceId());
                        if (resourceService != null)
                        {
                            string nonParsedFeatureDefinition = resourceService.GetResourceContent(featureSourceId).ToString();
                            var featureSource = new FeatureSource(nonParsedFeatureDefinition);
                            foreach (Extension extension in featureSource.Extensions)
                            {
                                 string extensionName = extension.Name;
                                 Collection<string> calNames = new Collection<string>();
                                foreach (CalculatedProperty calculatedProperty in extension.CalculatedPropertys)
                                {
                                    string itemName = calculatedProperty.Name;                                    
                                    calNames.Add(itemName);
                                }
                                // Only an extension whose name equals the layer's feature class
                                // name adds calculations. Each calculation is checked if a saved
                                // mapping has the same name.
                                if (calNames.Count > 0 && !string.IsNullOrEmpty(extensionName) && extensionName.Equals(_layer.FeatureClassName))
                                {
                                    foreach (string name in calNames)
                                    {
                                       
                                        _calculationGroup.Add(new CheckItem(name, nameStringPairs.Any(stringPair => stringPair.Name.Equals(name))));
                                    }
                                }
                            }
                        }
                        
                        // Must run before the property list is built, because it sets _isDefault,
                        // which chooses between the default branch and the restore branch.
                        ReadExtendedData(_vectorLayerDef.ExtendedData1);
                        // Construct the list box according to item order
                        MgClassDefinition classDefinition = _layer.GetClassDefinition();
                        List<string> addedPropertyNames = new List<string>();
                        MgPropertyDefinitionCollection properties = classDefinition.GetProperties();
                        // Add all properties, and check the first three of them
                        if (_isDefault && nameStringPairs.Count == 0)
                        {
                            var count = 3;
                            foreach (string name in properties.Where(property => !CalculationGroup.Any(checkItem => checkItem.Text.Equals(property.Name)) && property.PropertyType != MgFeaturePropertyType.GeometricProperty && !IsClassSystemProperty(property.Name))
                                .Select(property => property.Name))
                            {
                                PropertyGroup.Add(new CheckItem(name, count-- > 0));
                                addedPropertyNames.Add(name);
                            }
                        }
                        else
                        // Restore last config
                        {
                            // Restore branch: applies the same filters plus a null guard. Each
                            // property is checked only if its name appears in the saved mappings.
                            var validProperties = from property in properties
                                                 where property != null
                                                 select property;
                            foreach (MgPropertyDefinition mgProperty in validProperties.Where(property => !CalculationGroup.Any(checkItem => checkItem.Text.Equals(property.Name)) && property.PropertyType != MgFeaturePropertyType.GeometricProperty && !IsClassSystemProperty(property.Name)))
                            {
                                string propertyName = mgProperty.Name;
                                PropertyGroup.Add(new CheckItem(propertyName, nameStringPairs.Any(stringPair => stringPair.Name.Equals(propertyName))));
                                addedPropertyNames.Add(propertyName);
                            }
                        }
                        
                        // Only names added to PropertyGroup are passed, so the combo lists never
                        // offer calculations, geometry or system fields.
                        PopulateURLSelectionList(_layer.Name, properties, addedPropertyNames);

                        // When no matching calculations exist, the context goes into add mode with
                        // the create text and icon below; otherwise it uses manage mode.
                        _calculationContext.IsAdd = CalculationGroup.Count == 0;
                        var regex = new Regex("Library://(.*)\\.FeatureSource");
                        string[] splitResult = regex.Split(_layer.FeatureSourceId);
                        if (splitResult.Count() == 3 && string.IsNullOrEmpty(splitResult[0]) && string.IsNullOrEmpty(splitResult[2]))
                        {
                            _calculationContext.FeatureResourceIdName = splitResult[1];
                        }
                        else
                        {
                            throw new System.InvalidOperationException("Invalid feature source Id: " + _layer.FeatureSourceId);
                        }
                        // Other layer types return here. LayerHandle, ButtonText, SchemaName,
                        // FeatureClassName and ExtensionName stay empty, and ButtonImage stays
                        // null.
                        var acMapLayer = _layer as AcMapLayer;
                        if (acMapLayer == null)
                        {
                            return;
                        }
                        var dmCurrentLayer = Autodesk.Gis.Map.Platform.Interop.AcMapDisplayManagementService.GetDMElementFromLayer(acMapLayer);
                        // The handle is stored only when the layer has a display management
                        // element.
                        if (!dmCurrentLayer.IsNull)
                        {
                            _calculationContext.LayerHandle = dmCurrentLayer.Handle.ToString();
                        }
                        if (_calculationContext.IsAdd)
                        {
                            _calculationContext.ButtonImage = "Resources\\icon_create_calculation.ico";
                            _calculationContext.ButtonText = Properties.Resource.CreateCalculation;
                            // A name like Roads:Road splits into schema Roads and class Road. A
                            // name without exactly one colon leaves both empty.
                            string fullFeatureClassName = _layer.GetClassDefinition().GetName();
                            string[] splits = fullFeatureClassName.Split(new string[] { ":"},StringSplitOptions.None);
                            if (splits.Count() == 2)
                            {
                                _calculationContext.SchemaName = splits[0];
                                _calculationContext.FeatureClassName = splits[1];
                            }
                            _calculationContext.FeatureResourceIdName = "Library://" + _calculationContext.FeatureResourceIdName + ".FeatureSource";
                        }
                        else
                        {
                            _calculationContext.ButtonImage = "Resources\\icon_manage_extension.ico";
                            _calculationContext.ButtonText = Properties.Resource.ManageCalculation;
                            // Manage mode uses the layer's feature class name, which is the same
                            // name that selected the extension's calculations above.
                            _calculationContext.ExtensionName = _layer.FeatureClassName;
                        }
                    }
                }
                finally
                {
                    // Releases the reader on every exit from the try block, including when the
                    // feature source id check throws.
                    if (byteReader != null)
                    {
                        byteReader.Dispose();
                    }
                }
            }
        }

       /// <summary>
       /// Read extended data to decide which to display. 
       /// Default are false for url and desc.
       /// <param name="extendedData">Extended data</param>
       /// </summary>
        private void ReadExtendedData(string extendedData)
        {
            // Only the presence of the two display tags matters. An empty <ShowUrl></ShowUrl> sets
            // IsUrlDisplay true, and a missing tag sets it false.
            int indexStart = 0;
            int indexEnd = 0;
            indexStart = extendedData.IndexOf(showUrStartlTag);
            this.IsUrlDisplay = !(indexStart == -1);

            indexStart = extendedData.IndexOf(showDescStartTag);
            this.IsDescDisplay = !(indexStart == -1);

            indexStart = extendedData.IndexOf(isDefaultStartTag);
            indexEnd = extendedData.IndexOf(isDefaultEndTag);
            // _isDefault is cleared only if the tag encloses text. With
            // <IsDefault>False</IsDefault> at position 0, indexStart becomes 11 and indexEnd is
            // 16, so 16 > 11. An empty pair gives 11 and 11 and keeps the default. The enclosed
            // text itself is never inspected.
            if (indexStart != -1)
            {
                indexStart += isDefaultStartTag.Length;
                if (indexEnd > indexStart)
                {
                    this._isDefault = false;
                }
            }
            
        }

        /// <summary>
        /// Write Extende Data to decide which to hide.
        /// </summary>
        private string WriteExtendedData(string extendedData)
        {
            StringBuilder newExtendedData = new StringBuilder(extendedData);
            // indexEnd points at the last character of the end tag, so the removal covers the
            // start tag through the end tag. For <ShowUrl></ShowUrl> at 0, indexEnd is 9 + 10 - 1
            // = 18 and 19 characters are removed. A newline after the tag is kept.
            int indexStart = newExtendedData.ToString().IndexOf(showUrStartlTag); 
            
            int indexEnd = newExtendedData.ToString().IndexOf(showUrEndlTag)+showUrEndlTag.Length-1; 
            if (indexStart != -1)
            {
                // If not display url, then remove show url from extended data string.
                if (!this.IsUrlDisplay)
                {
                    newExtendedData.Remove(indexStart, (indexEnd - indexStart + 1));
                }
            }
            else //Add to extended data string
            {
                // A missing tag is appended with an empty body and a newline, which
                // ReadExtendedData later reads as display on.
                if (this.IsUrlDisplay)
                {
                    newExtendedData.Append(showUrStartlTag);
                    newExtendedData.Append(showUrEndlTag);
                    newExtendedData.Append(Environment.NewLine);
                }
            }

            // The same add-or-remove step for the description flag. It searches the already
            // updated text, so its indexes match the current content.
            indexStart = newExtendedData.ToString().IndexOf(showDescStartTag); 
            indexEnd = newExtendedData.ToString().IndexOf(showDescEndTag) + showDescEndTag.Length - 1; 
            if (indexStart != -1)
            {
                // If not display desc, then remove show desc from extended data string.
                if (!this.IsDescDisplay)
                {
                    newExtendedData.Remove(indexStart, (indexEnd - indexStart + 1));
                }
            }
            else //Add to extended data string
            {
                if (this.IsDescDisplay)
                {
                    newExtendedData.Append(showDescStartTag);
                    newExtendedData.Append(showDescEndTag);
                    newExtendedData.Append(Environment.NewLine);
                }
            }

            indexStart = newExtendedData.ToString().IndexOf(isDefaultStartTag);
            // Written with False inside, so ReadExtendedData finds enclosed text and skips the
            // first-three default on later loads.
            if (indexStart == -1)
            {
                newExtendedData.Append(isDefaultStartTag);
                newExtendedData.Append(false.ToString());
                newExtendedData.Append(isDefaultEndTag);
                newExtendedData.Append(Environment.NewLine);
            }
            return newExtendedData.ToString();
        }

        /// <summary>
        /// Add none item and expression item to selection list
        /// Do this after selection list are all populated.
        /// </summary>
        private void AddSpecialItemToSelectionList()
        {
                // insert none item at the begining of selection list.
            urlSelList.Insert(0, Properties.Resource.NoneSelectedItem);
            // add expression item at the end of selection list.
            urlSelList.Add(Properties.Resource.ExpressionItem);

            // The description lists get the same entries as the URL lists. The override lists get
            // only NoneSelectedItem.
            descSelList.Insert(0, Properties.Resource.NoneSelectedItem);
            descSelList.Add(Properties.Resource.ExpressionItem);

            urlOverrideList.Insert(0, Properties.Resource.NoneSelectedItem);

            descOverrideList.Insert(0, Properties.Resource.NoneSelectedItem);

            // Preselects each combo with its saved value, or with NoneSelectedItem when the value
            // is empty. PopulateURLSelectionList has already added a saved expression to its
            // selection list.
            if (!string.IsNullOrEmpty(urlExpression))
            {
                SelectedUrl = urlExpression;
            }
            else
            {
                SelectedUrl = Properties.Resource.NoneSelectedItem;
            }
            if (!string.IsNullOrEmpty(descExpression))
            {
                SelectedDesc = descExpression;
            }
            else
            {
                SelectedDesc = Properties.Resource.NoneSelectedItem;
            }

            if (!string.IsNullOrEmpty(urlOverride))
            {
                SelectedUrlOverride = urlOverride;
            }
            else
            {
                SelectedUrlOverride = Properties.Resource.NoneSelectedItem;
            }
            if (!string.IsNullOrEmpty(descOverride))
            {
                SelectedDescOverride = descOverride;
            }
            else
            {
                SelectedDescOverride = Properties.Resource.NoneSelectedItem;
            }
        }

        private void PopulateURLSelectionList(string layerName, ICollection<MgPropertyDefinition> propertiesList, List<string> namesToFilter)
        {
            // Clearing first means a repeated call rebuilds the lists and does not duplicate
            // entries.
            urlSelList.Clear();
            descSelList.Clear();
            urlOverrideList.Clear();
            descOverrideList.Clear();

            // Get primary feature class property names
            int size = 0;
            string[] arrPropNames = null;
            GetPrimaryFeatureClassPropertyNames(layerName, false, arrPropNames, ref size);
            string[] allPropNames;
            // If the first call reports 0, or the second call returns false, arrPropNames stays
            // empty and no property qualifies below.
            if (size > 0)
            {
                allPropNames = new string[size];
                bool flag = GetPrimaryFeatureClassPropertyNames(layerName, true, allPropNames, ref size);
                if (flag)
                {
                    arrPropNames = new string[size];
                    // Copies only the count reported by the second call, which can be smaller than
                    // the array allocated.
                    Array.Copy(allPropNames, arrPropNames, size);
                }
            }

            if (arrPropNames == null)
            {
                arrPropNames = new string[0];
            }

            foreach (var mgProperty in propertiesList)
            {
                // A property qualifies only if it is in PropertyGroup, is a string data property
                // and is a primary class property. Read-only properties are left out of the
                // override lists. For example, Name (string), Area (double) and read-only Owner
                // (string) give selection lists Name, Owner and override lists Name.
                if (namesToFilter.Contains(mgProperty.Name)
                    && mgProperty.PropertyType == MgFeaturePropertyType.DataProperty)
                {
                    var property = mgProperty as MgDataPropertyDefinition;
                    if (property.DataType == MgPropertyType.String && arrPropNames.Contains(mgProperty.Name))
                    {
                        urlSelList.Add(mgProperty.Name);
                        descSelList.Add(mgProperty.Name);
                        if (!property.ReadOnly)
                        {
                            urlOverrideList.Add(mgProperty.Name);
                            descOverrideList.Add(mgProperty.Name);
                        }
                    }
                }
            }

            // If saved expressions are not string type, then to add into combo box for choosing display
            if (!string.IsNullOrEmpty(urlExpression) && !UrlSelectionList.Contains(urlExpression))
            {
                // A saved expression that matches no qualifying property is still listed so it can
                // be preselected. It ends up just before ExpressionItem, which is appended
                // afterwards.
                UrlSelectionList.Add(urlExpression);
            }
            if (!string.IsNullOrEmpty(descExpression) && !descSelList.Contains(descExpression))
            {
                descSelList.Add(descExpression);
            }
            
            // Must run after all names are added, because NoneSelectedItem has to land at index 0
            // and ExpressionItem at the end.
            AddSpecialItemToSelectionList();
        }

        /// <summary>
        /// Determines whether it is a class system property.
        /// </summary>
        /// <param name="propertyName">Name of the property.</param>
        /// <returns>True if system property otherwise false</returns>
        private bool IsClassSystemProperty(string propertyName)
        {
            // These names are excluded from PropertyGroup in both branches of ReadDataFromLayer,
            // and so from the combo lists as well.
            return propertyName.Equals("GwsLockMode") || propertyName.Equals("GwsStatus") ||
                   propertyName.Equals("GwsId");
        }
    }
}
