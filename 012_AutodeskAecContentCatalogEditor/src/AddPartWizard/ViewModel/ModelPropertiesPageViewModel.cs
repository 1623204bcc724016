/*
 * Builds the new catalog part shown on the wizard's model-properties page and checks that its
 * required columns are filled before the wizard moves on. The part view model is created lazily by
 * the Part getter from one of three sources: an XML document already cached in PageData, the XML
 * in the extracted content package, or a document synthesized with default connection points when
 * no content is imported. InitializeData copies connection-point and model-property values from
 * that XML into the view model, turning invariant-culture numbers into current-culture strings and
 * list values into option IDs, and records which columns are required. OnActivate discards the
 * part when the industry, part type or family name in PageData has changed, so the next read of
 * Part rebuilds it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using System.IO;
using Autodesk.Aec.Content.XmlUtility;
using Autodesk.Aec.Content.XmlUtility.Model;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel
{
    /// <summary>
    /// This is VM-COde behind class for ModelPropertiesPage.
    /// </summary>
    public class ModelPropertiesPageViewModel : WizardPageViewModelBase
    {
        /// <summary>
        /// Industry, part type and family name the current part was built for. OnActivate compares
        /// them with PageData to tell whether the part must be rebuilt, and the row definitions are
        /// looked up with these snapshots rather than with PageData.
        /// </summary>
        private string industryType;
        private string partType;
        private string partFamilyName;
        /// <summary>
        /// Maps column name to display name for each required column of the part definition; it is
        /// refilled by InitializePartData and read by OnMoveNext to list the missing values.
        /// </summary>
        private Dictionary<string, string> requiredProperties = new Dictionary<string, string>();
        private readonly HashSet<string> invisibleColumns = new HashSet<string>()
        {
            CaMgdSchemaConstants.PId, 
            CaMgdSchemaConstants.PartFamilyId
        };

        /// <summary>
        /// Backing field for Part; null means the part must be built again on the next read.
        /// </summary>
        private PartViewModel newPart;

        /// <summary>
        /// Constructor
        /// </summary>
        public ModelPropertiesPageViewModel(PageData pageData)
        {
            this.DisplayName = Properties.Resources.ModelPropertiesPageTitle;
            this.PageData = pageData;
        }

        /// <summary>
        /// Gets or sets a value indicating Data Context of WizardControl.
        /// </summary>
        public PageData PageData { get; set; }

        /// <summary>
        /// Gets the file name without extension
        /// </summary>
        public string ContentFileName
        {
            get
            {
                // Path.GetFileNameWithoutExtension returns null for a null path, so this stays
                // null until a package path is in PageData.
                return Path.GetFileNameWithoutExtension(this.PageData.ContentFilePath);
            }
        }

        /// <summary>
        /// Gets a vlue indicating whether the content file name to be shown
        /// </summary>
        public bool IsShowContentFileName
        {
            get
            {
                return this.PageData.IsImportContent;
            }
        }

        /// <summary>
        /// Gets or sets a part ViewModel object.
        /// </summary>
        public PartViewModel Part
        {
            get
            {
                // The first read after construction, or after Part is assigned, rebuilds the part
                // from PageData, which also raises PropertyChanged for Part.
                if (this.newPart == null)
                {
                    this.InitializeData();
                }

                return this.newPart;
            }

            set
            {
                // The assigned value is ignored: any assignment only discards the current part and
                // notifies the view, so the next read of the getter rebuilds it.
                this.newPart = null;
                this.OnPropertyChanged("Part");
            }
        }

        /// <summary>
        /// Called when a page is activated.
        /// </summary>
        public override void OnActivate()
        {
            base.OnActivate();

            if (this.PageData.IsImportContent)
            {
                this.Description = Properties.Resources.ContentModelPropertiesPageDescription;
            }
            else
            {
                this.Description = Properties.Resources.NonContentModelPropertiesPageDescription;
            }

            // Compared ignoring case. For example, a part type changed from "Elbow" to "Tee" on an
            // earlier page refreshes the snapshots and drops the part, while "tee" to "Tee" keeps
            // it.
            if (!string.Equals(this.industryType, this.PageData.IndustryType, StringComparison.OrdinalIgnoreCase) ||
                !string.Equals(this.partType, this.PageData.PartType, StringComparison.OrdinalIgnoreCase) ||
                !string.Equals(this.partFamilyName, this.PageData.PartFamilyName, StringComparison.OrdinalIgnoreCase))
            {
                this.industryType = this.PageData.IndustryType;
                this.partType = this.PageData.PartType;
                this.partFamilyName = this.PageData.PartFamilyName;
                this.Part = null;
            }
        }

        /// <summary>
        /// A callback method to be invoked when move next
        /// </summary>
        /// <returns>Indicate if setting is valid</returns>
        public override bool OnMoveNext()
        {
            // Each required column whose current value is null or empty adds its display name, in
            // quotes, on its own line. For example, empty columns shown as Name and Material give
            // two quoted lines, which are inserted into the error message, and the wizard stays on
            // this page. The loop reads newPart directly, so it relies on the part having been
            // built.
            StringBuilder builder = new StringBuilder();
            foreach (KeyValuePair<string, string> pair in requiredProperties)
            {
                if (string.IsNullOrEmpty(this.newPart.Properties[pair.Key]))
                {
                    builder.AppendFormat("\"{0}\"\n", pair.Value);
                }
            }

            if (builder.Length > 0)
            {
                string errMsg = string.Format(Properties.Resources.MsgColumnValueRequired, builder.ToString());
                this.PageData.OnPageDataError(this, new PageDataErrorArgs(errMsg));
                return false;
            }

            return base.OnMoveNext();
        }

        private void InitializeData()
        {
            RootDocument xmlDocument = null;
            int numberOfConnectionPoints = 0;
            // A document cached in PageData takes precedence over both other sources. Once a
            // package has been deserialized, later rebuilds reuse it and its connection-point
            // count instead of reading the file again.
            if (null != this.PageData.XmlDocument)
            {
                xmlDocument = this.PageData.XmlDocument;
                numberOfConnectionPoints = this.PageData.ConnectionPointCount;
            }
            else if (this.PageData.IsImportContent)
            {
                // Content mode: the first XML in the extraction folder is deserialized and cached.
                // Its file name becomes the family ID, and its first part's size ID becomes the
                // size ID. The count comes from PageData, where the general page stored the first
                // part's connection-point count. With no extraction folder, the document stays
                // null and the count stays 0.
                if (!string.IsNullOrEmpty(this.PageData.ExtractedContentFilesPath))
                {
                    var pageDataFilePath = Directory.GetFiles(this.PageData.ExtractedContentFilesPath, "*.xml").First();
                    xmlDocument = XmlUtility<RootDocument>.Deserialize(pageDataFilePath);

                    this.PageData.XmlDocument = xmlDocument;
                    this.PageData.PartFamilyId = Path.GetFileNameWithoutExtension(pageDataFilePath);
                    this.PageData.PartSizeId = xmlDocument.Parts[0].PartSizeID;
                    numberOfConnectionPoints = this.PageData.ConnectionPointCount;
                }
            }
            else
            {
                // No-content mode: the standard port count for the chosen industry and part type,
                // raised to at least 1, sets how many connection points are synthesized. Each
                // point sits at the origin with a zero direction and is named S1, S2 and so on; a
                // count of 0 gives one point named S1, and a count of 3 gives S1 to S3. Fresh
                // GUIDs serve as family and size IDs, and the count is written back to PageData
                // for the part's connection-count column.
                numberOfConnectionPoints = this.PageData.CatalogViewModel.CatalogMediator.GetStardardPortCount(this.PageData.IndustryType, this.PageData.PartType);
                if (numberOfConnectionPoints < 1)
                {
                    numberOfConnectionPoints = 1;
                }

                string partFamilyId = Guid.NewGuid().ToString();
                string partSizeId = Guid.NewGuid().ToString();
                xmlDocument = new RootDocument();
                var xmlPart = new Part();
                for (int i = 0; i < numberOfConnectionPoints; i++)
                {
                    ConnectionPoint point = new ConnectionPoint(new Point3d(0d, 0d, 0d), new Vector3d(0d, 0d, 0d));
                    point.Name = string.Format("S{0}", i + 1);
                    xmlPart.ConnectionPoints.Add(point);
                }

                xmlPart.PartSizeID = partSizeId;
                xmlDocument.Parts.Add(xmlPart);
                this.PageData.PartFamilyId = partFamilyId;
                this.PageData.PartSizeId = partSizeId;
                this.PageData.ConnectionPointCount = numberOfConnectionPoints;
            }

            // The same count is passed to CreateNewPart, so the view model has as many connection
            // points as the XML part, and InitializeConnectionPointData matches them by position.
            // The new part is marked for insertion, made editable, has IsDisablePropertyChanged
            // set and is shared through PageData.Part.
            if (this.newPart == null)
            {
                this.newPart = new PartViewModel(this.PageData.CatalogViewModel.CatalogMediator.CreateNewPart(this.PageData.IndustryType, this.PageData.PartType, numberOfConnectionPoints), this.PageData.CatalogViewModel.CatalogMediator);
                this.newPart.Status = EditStatus.Insert;
                this.newPart.IsReadOnly = false;
                this.newPart.IsDisablePropertyChanged = true;

                this.PageData.Part = this.newPart;
                this.OnPropertyChanged("Part");
            }

            if (this.PageData.IsImportContent)
            {
                // In content mode, the preview image is the first PNG file found in the extraction
                // folder.
                this.newPart.ImagePath = Directory.GetFiles(this.PageData.ExtractedContentFilesPath, "*.png").First();
            }

            Part part = null;
            // Without a document, only the columns filled by fixed rules and PageData get values,
            // since InitializePartData receives no XML part.
            if (null != xmlDocument)
            {
                this.InitializeConnectionPointData(this.newPart, xmlDocument);
                part = xmlDocument.Parts[0];
            }

            this.InitializePartData(this.newPart, part);
        }

        /// <summary>
        /// Only the first XML part is read, because the outer loop breaks after one pass; its i-th
        /// connection point fills the view model's i-th connection point. Coordinates and
        /// directions are written as current-culture general-format strings, and the PId column
        /// takes the part's size ID.
        /// </summary>
        private void InitializeConnectionPointData(PartViewModel partViewModel, RootDocument rootDocument)
        {
            PartRowDefinition cpDefinition = this.PageData.CatalogViewModel.CatalogMediator.GetConnectionPointRowDefinition(this.industryType);

            foreach (var part in rootDocument.Parts)
            {
                int i = 0;
                foreach (var cp in part.ConnectionPoints)
                {
                    List<string> listedType = new List<string>();
                    listedType.Add(CaMgdSchemaConstants.PositionX);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.PositionX] = cp.Location.X.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.PositionY);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.PositionY] = cp.Location.Y.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.PositionZ);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.PositionZ] = cp.Location.Z.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.DirectionX);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.DirectionX] = cp.Direction.X.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.DirectionY);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.DirectionY] = cp.Direction.Y.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.DirectionZ);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.DirectionZ] = cp.Direction.Z.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                    listedType.Add(CaMgdSchemaConstants.Name);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.Name] = cp.Name;
                    listedType.Add(CaMgdSchemaConstants.PId);
                    partViewModel.ConnectionPoints[i].Properties[CaMgdSchemaConstants.PId] = part.PartSizeID;

                    // Extra XML properties are matched to connection-point columns by name,
                    // ignoring case. Unmatched ones are dropped, except Description, which is kept
                    // only in content mode.
                    foreach (var cpp in cp.Properties)
                    {
                        PartColumnDefinitionViewModel columnDef = cpDefinition.Columns.Find(obj => string.Equals(obj.Name, cpp.Name, StringComparison.OrdinalIgnoreCase));
                        if (null != columnDef)
                        {
                            listedType.Add(columnDef.DefID);
                            switch (columnDef.DataType)
                            {
                                // A value that fails to parse, such as "abc", falls back to 0.
                                // "12.5" parses as 12.5 and is shown as 12,5 under a culture that
                                // uses a comma as the decimal separator.
                                case UIDataType.DATA_DOUBLE:
                                    {
                                        double d = 0.0;
                                        try
                                        {
                                            // Do not use CultureInfo.CurrentCulture because in xml the double value is using "." as decimal point
                                            d = double.Parse(cpp.Value, System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                                        }
                                        catch (Exception)
                                        {
                                        }

                                        partViewModel.ConnectionPoints[i].Properties[columnDef.Name] = d.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                                    }

                                    break;
                                // Integers follow the same rule: "7" gives 7, while "7.5", an
                                // empty value or null give 0 because the parse exception is
                                // swallowed.
                                case UIDataType.DATA_INT:
                                    {
                                        int val = 0;
                                        try
                                        {
                                            val = int.Parse(cpp.Value, System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                                        }
                                        catch (Exception)
                                        {
                                        }

                                        partViewModel.ConnectionPoints[i].Properties[columnDef.Name] = val.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                                    }

                                    break;
                                // List columns store the ID of the option whose reference text
                                // equals the XML value exactly (ordinal); with no match, the
                                // property keeps whatever CreateNewPart gave it.
                                case UIDataType.DATA_LIST:
                                    {
                                        foreach (PropertyReferenceData cr in columnDef.SelectOptions)
                                        {
                                            if (string.Equals(cr.ReferenceData, cpp.Value, StringComparison.Ordinal))
                                            {
                                                partViewModel.ConnectionPoints[i].Properties[columnDef.Name] = cr.ID;
                                                break;
                                            }
                                        }
                                    }

                                    break;
                                default:
                                    partViewModel.ConnectionPoints[i].Properties[columnDef.Name] = cpp.Value;
                                    break;
                            }
                        }
                        else if (string.Equals(cpp.Name, "Description", StringComparison.OrdinalIgnoreCase) && this.PageData.IsImportContent)
                        {
                            partViewModel.ConnectionPoints[i].Properties["Description"] = cpp.Value;
                        }
                    }

                    i++;
                }

                break;
            }
        }

        /// <summary>
        /// XML model properties are indexed by name, and a repeated name keeps its last value. Each
        /// column of the part definition is visited. The ID-type, connection-count, family ID,
        /// family name and PId columns, matched by case-sensitive name, follow fixed rules and
        /// PageData. Other columns take a non-empty XML value converted by data type, and columns
        /// without one are left as CreateNewPart set them.
        /// </summary>
        private void InitializePartData(PartViewModel partViewModel, Part xmlPart = null)
        {
            PartRowDefinition partDefinition = this.PageData.CatalogViewModel.CatalogMediator.GetPartRowDefinition(this.industryType, this.partType);

            Dictionary<string, string> partData = new Dictionary<string, string>();
            if (null != xmlPart)
            {
                foreach (var xmlProp in xmlPart.ModelProperties)
                {
                    partData[xmlProp.Name] = xmlProp.Value;
                }
            }

            // Cleared so that a rebuild for another part type does not keep the required columns
            // of the previous definition.
            this.requiredProperties.Clear();
            foreach (var propDef in partDefinition.Columns)
            {
                // The ID type comes from the XML value when it matches an option's reference text
                // exactly. Otherwise, the option whose reference text equals the current part type
                // is used, and if neither matches the column is not set here.
                if (string.Equals(propDef.Name, CaMgdSchemaConstants.IdType))
                {
                    bool isSet = false;
                    if (partData.ContainsKey(propDef.Name) && !string.IsNullOrEmpty(partData[propDef.Name]))
                    {
                        foreach (var prd in propDef.SelectOptions)
                        {
                            if (string.Equals(prd.ReferenceData, partData[propDef.Name], StringComparison.Ordinal))
                            {
                                partViewModel.Properties[propDef.Name] = prd.ID;
                                isSet = true;
                                break;
                            }
                        }
                    }

                    if (!isSet)
                    {
                        foreach (var prd in propDef.SelectOptions)
                        {
                            if (string.Equals(prd.ReferenceData, this.partType, StringComparison.Ordinal))
                            {
                                partViewModel.Properties[propDef.Name] = prd.ID;
                                break;
                            }
                        }
                    }
                }
                else if (string.Equals(propDef.Name, CaMgdSchemaConstants.ConnectionPointCount))
                {
                    // These columns ignore the XML and take values gathered earlier: the
                    // connection-point count stored in PageData, the family and size IDs chosen in
                    // InitializeData, and the family name held in PageData.
                    partViewModel.Properties[propDef.Name] = this.PageData.ConnectionPointCount.ToString();
                }
                else if (string.Equals(propDef.Name, CaMgdSchemaConstants.PartFamilyId))
                {
                    partViewModel.Properties[propDef.Name] = this.PageData.PartFamilyId;
                }
                else if (string.Equals(propDef.Name, CaMgdSchemaConstants.PartFamilyName))
                {
                    partViewModel.Properties[propDef.Name] = this.PageData.PartFamilyName;
                }
                else if (string.Equals(propDef.Name, CaMgdSchemaConstants.PId))
                {
                    partViewModel.Properties[propDef.Name] = this.PageData.PartSizeId;
                }
                else if (partData.ContainsKey(propDef.Name) && !string.IsNullOrEmpty(partData[propDef.Name]))
                {
                    // Conversions match those used for connection points; a list value with no
                    // matching option leaves the column unset.
                    switch (propDef.DataType)
                    {
                        case UIDataType.DATA_LIST:
                            {
                                foreach (PropertyReferenceData cr in propDef.SelectOptions)
                                {
                                    if (string.Equals(cr.ReferenceData, partData[propDef.Name], StringComparison.Ordinal))
                                    {
                                        partViewModel.Properties[propDef.Name] = cr.ID;
                                        break;
                                    }
                                }
                            }

                            break;
                        case UIDataType.DATA_DOUBLE:
                            {
                                double d = 0.0;
                                try
                                {
                                    // Do not use CultureInfo.CurrentCulture because in xml the value is using "." as decimal point
                                    d = double.Parse(partData[propDef.Name], System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                                }
                                catch (Exception)
                                {
                                }

                                partViewModel.Properties[propDef.Name] = d.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                            }

                            break;
                        case UIDataType.DATA_INT:
                            {
                                int val = 0;
                                try
                                {
                                    val = int.Parse(partData[propDef.Name], System.Globalization.CultureInfo.InvariantCulture.NumberFormat);
                                }
                                catch (Exception)
                                {
                                }

                                partViewModel.Properties[propDef.Name] = val.ToString("G", System.Globalization.CultureInfo.CurrentCulture);
                            }

                            break;
                        default:
                            // Other data types keep the XML text only if the column's property
                            // definition accepts it; otherwise the column is blanked rather than
                            // left at its default.
                            if (partViewModel.Properties.GetPropertyDefinition(propDef.Name).Validate(partData[propDef.Name]))
                            {
                                partViewModel.Properties[propDef.Name] = partData[propDef.Name];
                            }
                            else
                            {
                                partViewModel.Properties[propDef.Name] = string.Empty;
                            }

                            break;
                    }
                }

                // Required columns are registered whether or not a value was found, so OnMoveNext
                // can report those the user leaves empty.
                if (propDef.IsRequired)
                {
                    this.requiredProperties[propDef.Name] = propDef.DisplayName;
                }
            }
        }
    }
}
