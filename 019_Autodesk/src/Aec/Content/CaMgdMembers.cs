/*
 * Managed wrappers over a native content-catalog library, where each member forwards to a
 * NativeMethods call on the native pointer its object holds and wraps any native pointer it gets
 * back in a CaMgd object. A catalog comes from CaMgdCatalogService.LoadCatalog or CloneCatalog.
 * From the catalog, GetParts yields a part set whose Parts wrap the native parts, and
 * GetReferenceTableData yields a reference data set read as rows and columns. Content values cross
 * the boundary through CaMgdContentValue.Value: writers copy into a native slot with assignFrom,
 * or reset the slot when handed null. Native CaErrorStatus codes become either a bool that is true
 * only for eOk, or a specific CaMgd exception.
 */
using System;
using System.Collections.Generic;

namespace Autodesk.Aec.Content
{
    public partial class CaMgdPartSet
    {
        /// <summary>The parts the query found, each wrapping the set's own copy.</summary>
        public unsafe List<CaMgdPart> Parts
        {
            get
            {
                // A fresh list is built on every read, so callers do not share one list; a size of
                // 0 or less gives an empty list.
                var parts = new List<CaMgdPart>();
                int count = NativeMethods.CaPartSet_size(m_caPartSet);
                for (int i = 0; i < count; i++)
                    parts.Add(new CaMgdPart(NativeMethods.CaPartSet_part(m_caPartSet, i), false));
                return parts;
            }
        }
    }

    public partial class CaMgdConnectionPoint
    {
        /// <summary>The value of a connection point column by name.</summary>
        unsafe public CaMgdContentValue this[string columnName]
        {
            // Each read wraps the native slot for the column name anew, so two reads give two
            // wrapper objects over the same slot.
            get { return new CaMgdContentValue(NativeMethods.CaConnectionPoint_value(m_cp, columnName), false); }
            set
            {
                // The setter writes into the same slot the getter reads rather than swapping in a
                // new value object.
                CaContentValue* target = NativeMethods.CaConnectionPoint_value(m_cp, columnName);
                // ReferenceEquals tests for a real null without calling any == overload
                // CaMgdContentValue may define; a null assignment clears the slot.
                if (object.ReferenceEquals(value, null)) NativeMethods.CaContentValue_reset(target);
                else NativeMethods.CaContentValue_assignFrom(target, value.Value);
            }
        }
    }

    public partial class CaMgdForeignKeyInfo
    {
        public unsafe string ReferencedTable => NativeMethods.CaForeignKeyInfo_referencedTable(m_foreignKeyInfo);
        public unsafe string ReferencedColumn => NativeMethods.CaForeignKeyInfo_referencedColumn(m_foreignKeyInfo);
    }

    public partial class CaMgdReferenceDataSet
    {
        public unsafe string TableName => NativeMethods.CaReferenceDataSet_tableName(m_referenceDataSet);

        /// <summary>The rows, each a list of values in column order.</summary>
        public unsafe List<List<CaMgdContentValue>> ReferenceData
        {
            get
            {
                var rows = new List<List<CaMgdContentValue>>();
                int count = NativeMethods.CaReferenceDataSet_rowCount(m_referenceDataSet);
                // Every row is read with the definition's column count, so 2 rows and a Size of 4
                // make 8 native reads and two lists of four values.
                int columns = Definition.Size;
                for (int r = 0; r < count; r++)
                {
                    var row = new List<CaMgdContentValue>();
                    for (int c = 0; c < columns; c++)
                        row.Add(new CaMgdContentValue(NativeMethods.CaReferenceDataSet_value(m_referenceDataSet, r, c), false));
                    rows.Add(row);
                }
                return rows;
            }
        }

        /// <summary>Adds a row; the values are copied.</summary>
        public unsafe void AddReferenceData(List<CaMgdContentValue> values)
        {
            // addRow returns the index of the new row, and the values are then written into that
            // row by column position.
            int row = NativeMethods.CaReferenceDataSet_addRow(m_referenceDataSet);
            // Only the first values.Count columns are written here; any further columns keep
            // whatever addRow put in them, and null entries reset their slot.
            for (int c = 0; c < values.Count; c++)
            {
                CaContentValue* target = NativeMethods.CaReferenceDataSet_value(m_referenceDataSet, row, c);
                if (object.ReferenceEquals(values[c], null)) NativeMethods.CaContentValue_reset(target);
                else NativeMethods.CaContentValue_assignFrom(target, values[c].Value);
            }
        }
    }

    public partial class CaMgdTraceLog
    {
        unsafe public void SetLogFile(string fileName) { NativeMethods.CaTraceLog_setLogFile(m_pTraceLog, fileName); }
        /// <summary>
        /// The cast maps the managed level to the native one by underlying number, so the two
        /// enums' members must keep matching values.
        /// </summary>
        unsafe public void Trace(CaMgdSyslogLevel priority, string message) { NativeMethods.CaTraceLog_trace(m_pTraceLog, (CaSyslogLevel)priority, message); }
        public void Crit(string message) { Trace(CaMgdSyslogLevel.eSLL_CRIT, message); }
        public void Error(string message) { Trace(CaMgdSyslogLevel.eSLL_ERROR, message); }
        public void Info(string message) { Trace(CaMgdSyslogLevel.eSLL_INFO, message); }
    }

    public partial class CaMgdFilterFactory
    {
        public static unsafe CaMgdIFilter CreateFilter(CaMgdFilterType type, string columnName, CaMgdContentValue value)
        {
            // The single value becomes a one-element list, so it must not be null: the loop below
            // reads value.Value.
            return CreateFilter(type, columnName, new List<CaMgdContentValue> { value });
        }

        public static unsafe CaMgdIFilter CreateFilter(CaMgdFilterType type, string columnName, List<CaMgdContentValue> values)
        {
            // The filter type crosses as its integer value, and each value is then appended to the
            // native filter in list order.
            CaIFilter* filter = NativeMethods.CaFilter_new((int)type, columnName);
            foreach (var value in values)
                NativeMethods.CaFilter_addValue(filter, value.Value);
            return new CaMgdIFilter(filter);
        }
    }

    public partial class CaMgdCatalog
    {
        public unsafe string CatalogFilePath => NativeMethods.CaCatalog_filePath(m_pCatalog);
        public unsafe string CatalogId => NativeMethods.CaCatalog_catalogId(m_pCatalog);
        public unsafe string Version => NativeMethods.CaCatalog_version(m_pCatalog);
        public unsafe CaMgdUnitSystem UnitSystem => (CaMgdUnitSystem)NativeMethods.CaCatalog_unitSystem(m_pCatalog);
        public unsafe bool IsReadOnly => NativeMethods.CaCatalog_isReadOnly(m_pCatalog);

        /// <summary>
        /// Each read fetches the industry list from the native side again.
        /// </summary>
        public unsafe List<string> IndustryTypes => NativeMethods.CaCatalog_industries(m_pCatalog);

        public List<CaMgdTermCaption> IndustryTypeTerms
        {
            get
            {
                var terms = new List<CaMgdTermCaption>();
                foreach (var industry in IndustryTypes)
                    terms.Add(new CaMgdTermCaption(industry, GetDisplayCaption(industry, null, null)));
                return terms;
            }
        }

        public unsafe List<string> GetPartTypes(string industry, string domain)
        {
            return NativeMethods.CaCatalog_partTypes(m_pCatalog, industry, domain);
        }

        public List<CaMgdTermCaption> GetPartTypeTerms(string industry, string domain)
        {
            var terms = new List<CaMgdTermCaption>();
            foreach (var partType in GetPartTypes(industry, domain))
                terms.Add(new CaMgdTermCaption(partType, GetDisplayCaption(industry, domain, partType)));
            return terms;
        }

        public unsafe string GetDisplayCaption(string industry, string domain, string subDomain)
        {
            return NativeMethods.CaCatalog_displayCaption(m_pCatalog, industry, domain, subDomain);
        }

        public unsafe CaMgdPartAttributeDefinitionCollection GetEngineeringDefinition(string industry, string partType)
        {
            return new CaMgdPartAttributeDefinitionCollection(NativeMethods.CaCatalog_partColumns(m_pCatalog, industry, partType));
        }

        public unsafe CaMgdPartAttributeDefinitionCollection GetConnectionPointDefinition(string industry)
        {
            return new CaMgdPartAttributeDefinitionCollection(NativeMethods.CaCatalog_connectionPointColumns(m_pCatalog, industry));
        }

        public unsafe List<string> GetPartFamilyNames(string industry, string partType)
        {
            return NativeMethods.CaCatalog_partFamilyNames(m_pCatalog, industry, partType);
        }

        public CaMgdPartSet GetParts(string industry, string partType)
        {
            // Passing null filters reaches the native query as a null pointer through the check
            // below.
            return GetParts(industry, partType, null);
        }

        public unsafe CaMgdPartSet GetParts(string industry, string partType, CaMgdFilters filters)
        {
            CaPartSet* set = NativeMethods.CaCatalog_getParts(m_pCatalog, industry, partType, filters == null ? null : filters.Value);
            // A null native set is returned as null rather than wrapped, so callers must check the
            // result.
            return set == null ? null : new CaMgdPartSet(set);
        }

        public unsafe CaMgdPart CreateNewPart(string industry, string partType, int connectionPointCount)
        {
            CaPart* part = NativeMethods.CaCatalog_createNewPart(m_pCatalog, industry, partType, connectionPointCount);
            // A failed creation gives null; otherwise the wrapper gets the true flag, unlike parts
            // read from a part set.
            return part == null ? null : new CaMgdPart(part, true);
        }

        public unsafe bool InsertPart(ref CaMgdPart part, string tempFolder)
        {
            // Any status other than eOk, including a write on a read-only catalog, gives false
            // rather than an exception.
            return NativeMethods.CaCatalog_insertPart(m_pCatalog, part.Value, tempFolder) == CaErrorStatus.eOk;
        }

        public unsafe bool UpdatePart(CaMgdPart part)
        {
            return NativeMethods.CaCatalog_updatePart(m_pCatalog, part.Value) == CaErrorStatus.eOk;
        }

        public unsafe bool DeletePart(string industry, string partType, CaMgdFilters filters)
        {
            // filters is read directly here, so unlike GetParts it must not be null.
            return NativeMethods.CaCatalog_deleteParts(m_pCatalog, industry, partType, filters.Value) == CaErrorStatus.eOk;
        }

        public unsafe string GetImageFilePath(CaMgdPart part)
        {
            return NativeMethods.CaCatalog_imageFilePath(m_pCatalog, part.Value);
        }

        /// <summary>The rows of the table a reference column points at: key and display text.</summary>
        public unsafe Dictionary<int, string> GetEnums(CaMgdPartAttributeDefinition definition)
        {
            return NativeMethods.CaCatalog_enums(m_pCatalog, definition.Value);
        }

        /// <summary>Reference table names with their captions.</summary>
        public unsafe Dictionary<string, string> GetReferenceTableInfo()
        {
            return NativeMethods.CaCatalog_referenceTables(m_pCatalog);
        }

        public unsafe CaMgdReferenceDataSet GetReferenceTableData(string tableName)
        {
            CaReferenceDataSet* set = NativeMethods.CaCatalog_referenceTableData(m_pCatalog, tableName);
            // A table the native side cannot return comes back as null.
            return set == null ? null : new CaMgdReferenceDataSet(set);
        }

        public unsafe bool IsReferenced(string tableName, CaMgdContentValue id)
        {
            return NativeMethods.CaCatalog_isReferenced(m_pCatalog, tableName, id.Value);
        }

        public unsafe bool DeleteReferenceTable(string tableName, CaMgdContentValue id)
        {
            return NativeMethods.CaCatalog_deleteReferenceRow(m_pCatalog, tableName, id.Value) == CaErrorStatus.eOk;
        }

        public unsafe string GetUnitString(int unit)
        {
            return NativeMethods.CaCatalog_unitString(m_pCatalog, unit);
        }

        /// <summary>
        /// The three change calls pass the change name through and turn a failure status into an
        /// exception through Check.
        /// </summary>
        public unsafe void StartNewChange(string name) { Check(NativeMethods.CaCatalog_startNewChange(m_pCatalog, name)); }
        public unsafe void CommitChanges(string name) { Check(NativeMethods.CaCatalog_commitChanges(m_pCatalog, name)); }
        public unsafe void RollbackChanges(string name) { Check(NativeMethods.CaCatalog_rollbackChanges(m_pCatalog, name)); }

        /// <summary>
        /// eOk returns quietly, and the read-only and access-denied cases name the catalog's file.
        /// Any other status throws an invalid-argument exception with the fixed text "changeName".
        /// </summary>
        private void Check(CaErrorStatus status)
        {
            switch (status)
            {
                case CaErrorStatus.eOk: return;
                case CaErrorStatus.eWriteOnReadonly: throw new CaMgdWriteOnReadonlyException(CatalogFilePath);
                case CaErrorStatus.eAccessDenied: throw new CaMgdFileAccessDeniedException(CatalogFilePath);
                default: throw new CaMgdInvalidArgException("changeName");
            }
        }
    }

    public partial class CaMgdCatalogService
    {
        /// <summary>Opens a catalog file; throws the CaMgd exception that fits the failure.</summary>
        public unsafe CaMgdCatalog LoadCatalog(string fileName, bool isReadOnly)
        {
            CaCatalog* catalog;
            // The native call writes the new catalog pointer through &catalog. ThrowOnError throws
            // on every status but eOk, so a pointer from a failed load is never wrapped.
            ThrowOnError(NativeMethods.CaCatalogService_loadCatalog(m_pCatalogService, fileName, isReadOnly, &catalog), fileName);
            return new CaMgdCatalog(catalog);
        }

        /// <summary>Writes the catalog to a new file and opens that copy.</summary>
        public unsafe CaMgdCatalog CloneCatalog(string targetFileName, CaMgdCatalog source)
        {
            CaCatalog* catalog;
            // The source's native catalog is handed over, and any failure is reported with the
            // target file name, not the source's.
            ThrowOnError(NativeMethods.CaCatalogService_cloneCatalog(m_pCatalogService, targetFileName, source.GetCatalog(), &catalog), targetFileName);
            return new CaMgdCatalog(catalog);
        }

        /// <summary>
        /// Each known file failure maps to its own exception carrying the file name, and any other
        /// status becomes an invalid-argument exception.
        /// </summary>
        private static void ThrowOnError(CaErrorStatus status, string fileName)
        {
            switch (status)
            {
                case CaErrorStatus.eOk: return;
                case CaErrorStatus.eFileNotExist: throw new CaMgdInvalidFilePathException(fileName);
                case CaErrorStatus.eInvalidFile: throw new CaMgdInvalidFileException(fileName);
                case CaErrorStatus.eWriteAccessNeeded: throw new CaMgdFileAccessException(fileName);
                case CaErrorStatus.eAccessDenied: throw new CaMgdFileAccessDeniedException(fileName);
                case CaErrorStatus.eSharingViolation: throw new CaMgdAccessViolationException(fileName);
                case CaErrorStatus.eWriteOnReadonly: throw new CaMgdWriteOnReadonlyException(fileName);
                default: throw new CaMgdInvalidArgException(fileName);
            }
        }
    }
}
