/*
 * Stands between the managed catalog and the editor's views. Most members pass straight through to
 * the wrapped catalog. Row definitions are built once per key and then cached. At construction the
 * catalog DB configuration file is loaded into a map from industry to part type to standard
 * connection point count. That map filters the industry and part type lists and answers the
 * standard port count. Reference table edits are grouped into one named catalog change that is
 * either committed or rolled back.
 */
using System;
using System.Collections.Generic;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.XmlUtility;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    public class CatalogMediator
    {
        /// <summary>
        /// Cache keyed by industry and part type joined with a tab, so each pair yields one shared
        /// PartRowDefinition instance.
        /// </summary>
        private Dictionary<string, PartRowDefinition> cachedPartRowDefs = new Dictionary<string, PartRowDefinition>();
                
        /// <summary>
        /// Cache keyed by industry alone, since connection point definitions do not depend on part
        /// type.
        /// </summary>
        private Dictionary<string, PartRowDefinition> cachedConnectionPointRowDefs = new Dictionary<string, PartRowDefinition>();

        private CaMgdCatalog catalog;

        public CatalogMediator(CaMgdCatalog catalog)
        {
            this.catalog = catalog;
            // first initialized 
            if (dbConfiguration == null)
            {
                // Builds the industry to part type to connection point count map. If
                // deserialization returns null, the map stays empty: every industry then counts as
                // unconfigured and GetStardardPortCount returns -1.
                dbConfiguration = new Dictionary<string, Dictionary<string, Int32>>();
                CatalogConfiguration doc = null;
                doc = XmlUtility<CatalogConfiguration>.Deserialize(EditorHelper.CatalogDBConfigFile);
                if (doc != null)
                {
                    foreach (var item in doc.PartTypeItems)
                    {
                        if (!dbConfiguration.ContainsKey(item.Industry))
                        {
                            dbConfiguration[item.Industry] = new Dictionary<string, int>();
                        }
                        // A repeated industry and part type pair overwrites the earlier count, so
                        // the last entry in the file wins.
                        dbConfiguration[item.Industry][item.PartType] = item.ConnectionPointCount;
                    }
                }
            }
        }

        #region Mediators that provide bridge between managed catalog and catalog display
                                
        // not recreate the rowdefinition which is the core object we pass around
        public PartRowDefinition GetPartRowDefinition(string industry, string partType)
        {
            // The tab separator keeps pairs such as ("ab","c") and ("a","bc") from sharing a key.
            string key = String.Format("{0}\t{1}", industry, partType);

            if (!cachedPartRowDefs.ContainsKey(key))
            {
                CaMgdPartAttributeDefinitionCollection mgdPartAttrDefCollection = catalog.GetEngineeringDefinition(industry, partType);

                PartRowDefinition partRowDef = new PartRowDefinition();

                for (int index = 0; index < mgdPartAttrDefCollection.Size; index++)
                {
                    CaMgdPartAttributeDefinition mgdPartAttributeDef = mgdPartAttrDefCollection[index];

                    // Each attribute definition becomes one column view model. It keeps a
                    // reference back to this mediator plus the industry and part type it came
                    // from.
                    PartColumnDefinitionViewModel columnDef = new PartColumnDefinitionViewModel(
                                                                    mgdPartAttributeDef,
                                                                    this,
                                                                    industry,
                                                                    partType);

                    partRowDef.AddPartColumnDefnition(columnDef);
                }

                // Only the first call for a key reads the catalog. Later calls return the same
                // object, so changes made to it are seen by every caller.
                cachedPartRowDefs.Add(key, partRowDef);
            }

            return cachedPartRowDefs[key];
        }

        public PartRowDefinition GetConnectionPointRowDefinition(string industry)
        {
            if (!cachedConnectionPointRowDefs.ContainsKey(industry))
            {
                CaMgdPartAttributeDefinitionCollection mgdPartAttrDefCollection = catalog.GetConnectionPointDefinition(industry);

                PartRowDefinition connectionPointRowDef = new PartRowDefinition();

                for (int index = 0; index < mgdPartAttrDefCollection.Size; index++)
                {
                    CaMgdPartAttributeDefinition mgdPartAttributeDef = mgdPartAttrDefCollection[index];

                    // Connection point columns get an empty part type, because they are defined
                    // per industry only.
                    PartColumnDefinitionViewModel columnDef = new PartColumnDefinitionViewModel(
                                                                    mgdPartAttributeDef, 
                                                                    this,
                                                                    industry,
                                                                    String.Empty);

                    connectionPointRowDef.AddPartColumnDefnition(columnDef);
                }

                cachedConnectionPointRowDefs.Add(industry, connectionPointRowDef);
            }

            return cachedConnectionPointRowDefs[industry];
        }

        public CaMgdPartAttributeDefinitionCollection GetConnectionPointDefinition(string industry)
        {
            return catalog.GetConnectionPointDefinition(industry);
        }

        public CaMgdPartAttributeDefinitionCollection GetPartDefinition(string industry, string partType)
        {
            return catalog.GetEngineeringDefinition(industry, partType);
        }

        public String GetImageFilePath(CaMgdPart part)
        {
            return catalog.GetImageFilePath(part);
        }

        public List<String> IndustryTypes
        {
            get
            {
                return catalog.IndustryTypes;
            }
        }

        public List<CaMgdTermCaption> IndustryTypeTerms
        {
            get
            {
                return catalog.IndustryTypeTerms;
            }
        }

        /// <summary>
        /// An omitted domain is passed through as null. The catalog decides what null means.
        /// </summary>
        public List<String> GetPartTypes(string industry, string domain = null)
        {
            return catalog.GetPartTypes(industry, domain);
        }

        public List<CaMgdTermCaption> GetPartTypeTerms(string industry, string domain = null)
        {
            return catalog.GetPartTypeTerms(industry, domain);
        }
        
        /// <summary>
        /// Returns a new list, so removing items never touches catalog.IndustryTypes. Industries
        /// missing from the configuration are kept when contentConsumable is true and dropped when
        /// it is false. For example, if Piping has part types A and B and the configuration lists
        /// only A, both modes keep Piping. If the configuration lists A and B, true drops Piping
        /// and false keeps it. A configured industry with no part types is dropped in both modes.
        /// </summary>
        public List<String> GetIndustryTypes(bool contentConsumable)
        {
            List<String> industries = new List<string>(this.IndustryTypes);
            if (contentConsumable)
            {
                int cnt = industries.Count;
                for (int i = 0; i < cnt; ++i)
                {
                    if (dbConfiguration.ContainsKey(industries[i]))
                    {
                        var tempPartTypes = GetPartTypes(industries[i]);
                        // Stays true only if every part type of the industry appears in the
                        // configuration. In that case the industry is removed.
                        bool nullConfig = true;
                        for (int j = 0; j < tempPartTypes.Count; ++j)
                        {
                            if (!dbConfiguration[industries[i]].ContainsKey(tempPartTypes[j]))
                            {
                                nullConfig = false;
                            }
                        }
                        if (nullConfig)
                        {
                            // After a removal, the count is refreshed and i is stepped back, so
                            // the element that moved into slot i is checked next.
                            industries.RemoveAt(i);
                            cnt = industries.Count;
                            --i;
                        }
                    }
                }
            }
            else
            {
                int cnt = industries.Count;
                for (int i = 0; i < cnt; ++i)
                {
                    // Keeps only industries listed in the configuration.
                    if (!dbConfiguration.ContainsKey(industries[i]))
                    {
                        industries.RemoveAt(i);
                        cnt = industries.Count;
                        --i;
                        continue;
                    }
                    var tempPartTypes = GetPartTypes(industries[i]);
                    // Stays true unless at least one part type of the industry is configured. An
                    // industry with none is removed.
                    bool nullConfig = true;
                    for (int j = 0; j < tempPartTypes.Count; ++j)
                    {
                        if (dbConfiguration[industries[i]].ContainsKey(tempPartTypes[j]))
                        {
                            nullConfig = false;
                        }
                    }
                    if (nullConfig)
                    {
                        industries.RemoveAt(i);
                        cnt = industries.Count;
                        --i;
                    }

                }
            }
            return industries;
        }

        public List<CaMgdTermCaption> GetIndustryTypeTerms(bool contentConsumable)
        {
            List<String> industries = GetIndustryTypes(contentConsumable);
            List<CaMgdTermCaption> industryTerms = new List<CaMgdTermCaption>();
            foreach (var item in industries)
            {
                // Caption is looked up with the industry alone, so domain and subdomain are null.
                industryTerms.Add(new CaMgdTermCaption(item, catalog.GetDisplayCaption(item, null, null)));
            }
            return industryTerms;
        }

        /// <summary>
        /// When the industry is configured, the two modes split its part types in two: true keeps
        /// those missing from the configuration, false keeps those present. For an unconfigured
        /// industry, true returns every part type and false returns an empty list.
        /// </summary>
        public List<String> GetPartTypes(string industryType, bool contentConsumable)
        {
            List<String> partTypes = new List<string>(this.GetPartTypes(industryType));
            if (contentConsumable)
            {
                if (dbConfiguration.ContainsKey(industryType))
                {
                    int cnt = partTypes.Count;
                    for (int i = 0; i < cnt; ++i)
                    {
                        if (dbConfiguration[industryType].ContainsKey(partTypes[i]))
                        {

                            partTypes.RemoveAt(i);
                            cnt = partTypes.Count;
                            --i;
                        }
                    }
                }
               
            }
            else
            {
                if (dbConfiguration.ContainsKey(industryType))
                {
                    int cnt = partTypes.Count;
                    for (int i = 0; i < cnt; ++i)
                    {
                        if (!dbConfiguration[industryType].ContainsKey(partTypes[i]))
                        {

                            partTypes.RemoveAt(i);
                            cnt = partTypes.Count;
                            --i;
                        }
                    }
                }
                else
                {
                    partTypes = new List<string>();
                }

            }
            return partTypes;
        }

        public List<CaMgdTermCaption> GetPartTypeTerms(string industryType, bool contentConsumable)
        {
            List<String> partTypes = GetPartTypes(industryType, contentConsumable);
            List<CaMgdTermCaption> partTypeTerms = new List<CaMgdTermCaption>();
            foreach (var item in partTypes)
            {
                // The part type is passed as the subdomain argument, with the industry as the
                // first argument.
                partTypeTerms.Add(new CaMgdTermCaption(item, catalog.GetDisplayCaption(industryType,
                                                                               null, //domain
                                                                               item))); //subdomain
            }
            return partTypeTerms;
        }
        /// <summary>
        /// Filled in the constructor. Read by the filtering methods and by GetStardardPortCount.
        /// </summary>
        private Dictionary<string, Dictionary<String, Int32>> dbConfiguration;

        /// <summary>
        /// CatalogDB related, returns the standard port count number for the part type pair
        /// </summary>
        /// <param name="industry"></param>
        /// <param name="partType"></param>
        /// <returns>Number of ports standard for the part</returns>
        public Int32 GetStardardPortCount(string industry, string partType)
        {
            // Both levels are checked, so a configured industry lacking this part type also falls
            // through to -1.
            if (dbConfiguration.ContainsKey(industry) &&
                dbConfiguration[industry].ContainsKey(partType))
            {
                return dbConfiguration[industry][partType];
            }
            else
            {
                // -1 means there is no configured standard count.
                return -1;
            }
        }


        public List<string> GetPartFamilyNames(string industry, string partType)
        {
            return catalog.GetPartFamilyNames(industry, partType);
        }

        public CaMgdPartSet GetParts(string industry, string partType)
        {
            return catalog.GetParts(industry, partType);
        }

        public CaMgdPartSet GetPartsByPartFamilyName(string industry, string partType, string partFamilyName)
        {
            CaMgdFilters filters = new CaMgdFilters();
            // Single equality filter on the part family name column, so only parts of that family
            // come back.
            CaMgdIFilter filter = CaMgdFilterFactory.CreateFilter(CaMgdFilterType.EQUAL, ConstStringDefinition.PARTFAMILYNAME_COL, new CaMgdContentValue(partFamilyName));
            filters.AddFilter(filter);
            return catalog.GetParts(industry, partType, filters);
        }

        public Dictionary<Int32, String> GetReferenceValues(CaMgdPartAttributeDefinition mgdAttrDef)
        {
            return catalog.GetEnums(mgdAttrDef);
        }

        public CaMgdPart CreateNewPart(string industryType, string partType, Int32 connectionPointCount)
        {
            return catalog.CreateNewPart(industryType, partType, connectionPointCount);
        }

        public String CatalogFilePath
        {
            get
            {
                return catalog.CatalogFilePath;
            }
        }

        public String CatalogId
        {
            get
            {
                return catalog.CatalogId;
            }
        }

        public CaMgdUnitSystem UnitSystem
        {
            get { return catalog.UnitSystem; }
        }

        public String Version
        {
            get
            {
                return catalog.Version;
            }
        }

        #endregion
                
        #region Mediators for page: ReferenceDataView
        public Dictionary<String, String> GetReferenceTableInfo()
        {
            return catalog.GetReferenceTableInfo();
        }

        public CaMgdReferenceDataSet GetReferenceTableData(String tableName)
        {
            return catalog.GetReferenceTableData(tableName);
        }

        public bool IsReferenced(String tableName, Int32 ID)
        {
            // The integer ID is wrapped as a content value before the catalog looks it up.
            return catalog.IsReferenced(tableName, new CaMgdContentValue(ID));
        }

        public void SaveReferenceData(List<CaMgdReferenceDataSet> updatedDataSet, List<CaMgdReferenceDataSet> insertedDataSet, List<CaMgdReferenceDataSet> removedDataSet)
        {
            // All edits below run inside one change named "ReferenceTransaction". The same name
            // must be used for commit and rollback.
            catalog.StartNewChange("ReferenceTransaction");
            try
            {
                // Null lists are skipped. Updates run first, then inserts, then deletions.
                if (updatedDataSet != null)
                {
                    foreach (CaMgdReferenceDataSet dataSet in updatedDataSet)
                    {
                        bool success = catalog.UpdateReferenceTable(dataSet);
                        if (!success)
                            throw new Exception(Resources.MsgSaveReferenceDataFailed);
                    }
                }

                if (insertedDataSet != null)
                {
                    foreach (CaMgdReferenceDataSet dataSet in insertedDataSet)
                    {
                        bool success = catalog.InsertReferenceTable(dataSet);
                        if (!success)
                            throw new Exception(Resources.MsgSaveReferenceDataFailed);
                    }
                }

                if (removedDataSet != null)
                {
                    foreach (CaMgdReferenceDataSet dataSet in removedDataSet)
                    {
                        foreach (List<CaMgdContentValue> row in dataSet.ReferenceData)
                        {
                            // Each row to delete is identified by its first column value, row[0].
                            bool success = catalog.DeleteReferenceTable(dataSet.TableName, row[0]);
                            if (!success)
                                throw new Exception(Resources.MsgSaveReferenceDataFailed);
                        }
                    }
                }

                catalog.CommitChanges("ReferenceTransaction");
            }
            catch (System.Exception)
            {
                // Any failure, including a false result turned into an exception above, rolls back
                // the whole change and then rethrows to the caller.
                catalog.RollbackChanges("ReferenceTransaction");
                throw;
            }
        }

        public String GetUnitString(Int32 unit)
        {
            return catalog.GetUnitString(unit);
        }
        #endregion
    }
}
