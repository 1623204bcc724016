// Stand-in for the native content engine's exported entry points (the C++ side of 019's wrappers).
// Module1 holds the entry points that the catalog service, catalog and filter wrappers call by their
// native thunk names.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using CaContentEngine;

public static unsafe class NativeMethods
{
    // ---- memory
    public static void* operator_new(ulong size)
    {
        IntPtr p = Marshal.AllocHGlobal((IntPtr)(long)Math.Max(size, (ulong)IntPtr.Size));
        *(IntPtr*)p = IntPtr.Zero;
        return (void*)p;
    }
    public static void operator_delete(void* p) { if (p != null) Marshal.FreeHGlobal((IntPtr)p); }

    // ---- content values
    public static CaContentValue* CaContentValue_new(object v) { return Handle.New<CaContentValue>(new Value(v is int i ? (long)i : v)); }
    public static object CaContentValue_get(CaContentValue* p) { var v = Handle.Get<Value>(p); return v == null ? null : v.V; }
    public static void CaContentValue_reset(CaContentValue* p) { Handle.Get<Value>(p).V = null; }
    public static void CaContentValue_assignFrom(CaContentValue* p, CaContentValue* from) { Handle.Get<Value>(p).V = CaContentValue_get(from); }
    public static void CaContentValue_parse(CaContentValue* p, string text, IFormatProvider format)
    {
        var v = Handle.Get<Value>(p);
        if (string.IsNullOrEmpty(text)) { v.V = null; return; }
        long l; double d; bool b;
        var style = System.Globalization.NumberStyles.Any;
        if (v.V is string) v.V = text;
        else if (v.V is long) v.V = long.Parse(text, style, format);
        else if (v.V is double) v.V = double.Parse(text, style, format);
        else if (v.V is bool) v.V = bool.Parse(text);
        else if (long.TryParse(text, System.Globalization.NumberStyles.Integer, format, out l)) v.V = l;
        else if (double.TryParse(text, System.Globalization.NumberStyles.Float, format, out d)) v.V = d;
        else if (bool.TryParse(text, out b)) v.V = b;
        else v.V = text;
    }
    public static void CaContentValue_delete(CaContentValue* p) { Handle.Destroy(p); }

    // ---- attribute definitions
    public static AttributeDef CaPartAttributeDefinition_get(CaPartAttributeDefinition* p) { return Handle.Get<AttributeDef>(p); }
    public static CaForeignKeyInfo* CaPartAttributeDefinition_foreignKeyInfo(CaPartAttributeDefinition* p)
    {
        var d = Handle.Get<AttributeDef>(p);
        return d.IsReferenceKey && !string.IsNullOrEmpty(d.ForeignTable) ? Handle.Of<CaForeignKeyInfo>(d) : null;
    }
    public static CaContentValue* CaPartAttributeDefinition_defaultValue(CaPartAttributeDefinition* p) { return Handle.Of<CaContentValue>(Handle.Get<AttributeDef>(p).DefaultValue); }
    public static string CaForeignKeyInfo_referencedTable(CaForeignKeyInfo* p) { return Handle.Get<AttributeDef>(p).ForeignTable; }
    public static string CaForeignKeyInfo_referencedColumn(CaForeignKeyInfo* p) { return Handle.Get<AttributeDef>(p).ForeignColumn; }

    public static CaPartAttributeDefinition* CaPartAttributeDefinitionCollection_indexer(CaPartAttributeDefinitionCollection* p, int index)
    {
        return Handle.Of<CaPartAttributeDefinition>(Handle.Get<List<AttributeDef>>(p)[index]);
    }
    public static ulong CaPartAttributeDefinitionCollection_size(CaPartAttributeDefinitionCollection* p) { return (ulong)Handle.Get<List<AttributeDef>>(p).Count; }

    // ---- parts
    public static string CaPart_industry(CaPart* p) { return Handle.Get<PartData>(p).Industry; }
    public static string CaPart_partType(CaPart* p) { return Handle.Get<PartData>(p).PartType; }
    public static CaContentValue* CaPart_value(CaPart* p, string column) { return Handle.Of<CaContentValue>(Handle.Get<PartData>(p).Get(column)); }
    public static int CaPart_connectionPointCount(CaPart* p) { return Handle.Get<PartData>(p).ConnectionPoints.Count; }
    public static CaConnectionPoint* CaPart_connectionPoint(CaPart* p, int index) { return Handle.Of<CaConnectionPoint>(Handle.Get<PartData>(p).ConnectionPoints[index]); }
    public static void delete_CaPart(CaPart* p) { Handle.Destroy(p); }

    public static CaContentValue* CaConnectionPoint_value(CaConnectionPoint* p, string column) { return Handle.Of<CaContentValue>(Handle.Get<RowData>(p).Get(column)); }
    public static CaContentValue* CaConnectionPoint_operator_bracket(CaConnectionPoint* p, int index)
    {
        var row = Handle.Get<RowData>(p);
        return Handle.Of<CaContentValue>(row.Values[index].Value);
    }
    public static ulong CaConnectionPoint_size(CaConnectionPoint* p) { return (ulong)Handle.Get<RowData>(p).Values.Count; }

    // ---- part sets
    public static int CaPartSet_size(CaPartSet* p) { return Handle.Get<PartSet>(p).Parts.Count; }
    public static CaPart* CaPartSet_part(CaPartSet* p, int index) { return Handle.Of<CaPart>(Handle.Get<PartSet>(p).Parts[index]); }
    public static CaPartDefinition* CaPartSet_partDefinition(CaPartSet* p) { return Handle.Of<CaPartDefinition>(Handle.Get<PartSet>(p)); }
    public static CaPart* CaPartSet_createNewPart(CaPartSet* p, int connectionPointCount)
    {
        var set = Handle.Get<PartSet>(p);
        return Handle.New<CaPart>(Engine.NewPart(set.Industry, set.Type, connectionPointCount));
    }
    public static void delete_CaPartSet(CaPartSet* p) { Handle.Destroy(p); }
    public static CaPartAttributeDefinitionCollection* CaPartDefinition_partAttributes(CaPartDefinition* p) { return Handle.Of<CaPartAttributeDefinitionCollection>(Handle.Get<PartSet>(p).Type.Columns); }
    public static CaPartAttributeDefinitionCollection* CaPartDefinition_connectionPointAttributes(CaPartDefinition* p) { return Handle.Of<CaPartAttributeDefinitionCollection>(Handle.Get<PartSet>(p).Industry.ConnectionPointColumns); }

    // ---- reference data sets
    public static CaReferenceDataSet* CaReferenceDataSet_ctor2(CaReferenceDataSet* memory, CaPartAttributeDefinitionCollection* columns)
    {
        var defs = Handle.Get<List<AttributeDef>>(columns);
        Handle.Set(memory, new ReferenceDataSet { Definition = defs, TableName = defs.Select(d => d.TableName).FirstOrDefault() });
        return memory;
    }
    public static void CaReferenceDataSet_dtor0(CaReferenceDataSet* p) { Handle.Destroy(p); }
    public static CaPartAttributeDefinitionCollection* CaReferenceDataSet_definition(CaReferenceDataSet* p) { return Handle.Of<CaPartAttributeDefinitionCollection>(Handle.Get<ReferenceDataSet>(p).Definition); }
    public static string CaReferenceDataSet_tableName(CaReferenceDataSet* p) { return Handle.Get<ReferenceDataSet>(p).TableName; }
    public static int CaReferenceDataSet_rowCount(CaReferenceDataSet* p) { return Handle.Get<ReferenceDataSet>(p).Rows.Count; }
    public static CaContentValue* CaReferenceDataSet_value(CaReferenceDataSet* p, int row, int column) { return Handle.Of<CaContentValue>(Handle.Get<ReferenceDataSet>(p).Rows[row][column]); }
    public static int CaReferenceDataSet_addRow(CaReferenceDataSet* p)
    {
        var set = Handle.Get<ReferenceDataSet>(p);
        set.Rows.Add(set.Definition.Select(d => new Value()).ToList());
        return set.Rows.Count - 1;
    }

    // ---- filters
    public static CaIFilter* CaFilter_new(int type, string column) { return Handle.New<CaIFilter>(new Filter { Type = type, Column = column }); }
    public static void CaFilter_addValue(CaIFilter* p, CaContentValue* v) { Handle.Get<Filter>(p).Values.Add(new Value(CaContentValue_get(v))); }

    // ---- trace log
    private static readonly TraceLog traceLog = new TraceLog();
    public static CaTraceLog* CaTraceLog_getInstance() { return Handle.Of<CaTraceLog>(traceLog); }
    public static void CaTraceLog_enableTrace(CaTraceLog* p, bool enabled) { Handle.Get<TraceLog>(p).Enabled = enabled; }
    public static void CaTraceLog_setPriority(CaTraceLog* p, CaSyslogLevel level) { Handle.Get<TraceLog>(p).Priority = (int)level; }
    public static void CaTraceLog_setLogFile(CaTraceLog* p, string file) { Handle.Get<TraceLog>(p).LogFile = file; }
    public static void CaTraceLog_trace(CaTraceLog* p, CaSyslogLevel level, string message) { Handle.Get<TraceLog>(p).Write((int)level, message); }

    // ---- catalog service
    public static CaErrorStatus CaCatalogService_loadCatalog(CaCatalogService* p, string file, bool readOnly, CaCatalog** result)
    {
        *result = null;
        Catalog catalog;
        CaErrorStatus status = Engine.Load(Handle.Get<CatalogService>(p), file, readOnly, out catalog);
        if (status == CaErrorStatus.eOk) *result = Handle.New<CaCatalog>(catalog);
        return status;
    }
    public static CaErrorStatus CaCatalogService_cloneCatalog(CaCatalogService* p, string target, CaCatalog* source, CaCatalog** result)
    {
        *result = null;
        try
        {
            var data = Handle.Get<Catalog>(source).Data;
            data.Save(target);
            Engine.CopyFolder(Engine.FilesFolder(data.FilePath), Engine.FilesFolder(target));
        }
        catch (UnauthorizedAccessException) { return CaErrorStatus.eAccessDenied; }
        catch (IOException) { return CaErrorStatus.eSharingViolation; }
        return CaCatalogService_loadCatalog(p, target, false, result);
    }

    // ---- catalog
    private static CatalogData D(CaCatalog* p) { return Handle.Get<Catalog>(p).Data; }
    public static string CaCatalog_filePath(CaCatalog* p) { return D(p).FilePath; }
    public static string CaCatalog_catalogId(CaCatalog* p) { return D(p).CatalogId; }
    public static string CaCatalog_version(CaCatalog* p) { return D(p).Version; }
    public static int CaCatalog_unitSystem(CaCatalog* p) { return D(p).UnitSystem; }
    public static bool CaCatalog_isReadOnly(CaCatalog* p) { return D(p).ReadOnly; }
    public static List<string> CaCatalog_industries(CaCatalog* p) { return D(p).Industries.Select(i => i.Name).ToList(); }
    public static List<string> CaCatalog_partTypes(CaCatalog* p, string industry, string domain)
    {
        var ind = D(p).Industry(industry);
        if (ind == null) return new List<string>();
        return ind.PartTypes.Where(t => string.IsNullOrEmpty(domain) || t.Domain == domain).Select(t => t.Name).ToList();
    }
    public static string CaCatalog_displayCaption(CaCatalog* p, string industry, string domain, string subDomain)
    {
        var ind = D(p).Industry(industry);
        if (ind == null) return subDomain ?? domain ?? industry;
        if (string.IsNullOrEmpty(subDomain)) return ind.Caption ?? ind.Name;
        var type = ind.PartTypes.FirstOrDefault(t => t.Name == subDomain);
        return type == null ? subDomain : type.Caption ?? type.Name;
    }
    public static CaPartAttributeDefinitionCollection* CaCatalog_partColumns(CaCatalog* p, string industry, string partType)
    {
        var type = D(p).PartType(industry, partType);
        return Handle.Of<CaPartAttributeDefinitionCollection>(type == null ? new List<AttributeDef>() : type.Columns);
    }
    public static CaPartAttributeDefinitionCollection* CaCatalog_connectionPointColumns(CaCatalog* p, string industry)
    {
        var ind = D(p).Industry(industry);
        return Handle.Of<CaPartAttributeDefinitionCollection>(ind == null ? new List<AttributeDef>() : ind.ConnectionPointColumns);
    }
    public static List<string> CaCatalog_partFamilyNames(CaCatalog* p, string industry, string partType)
    {
        var type = D(p).PartType(industry, partType);
        if (type == null) return new List<string>();
        return type.Parts.Select(x => Convert.ToString(x.Get("PartFamilyName").V)).Where(n => n != null).Distinct().ToList();
    }
    public static CaPartSet* CaCatalog_getParts(CaCatalog* p, string industry, string partType, CaFilters* filters)
    {
        var data = D(p);
        var type = data.PartType(industry, partType);
        if (type == null) return null;
        var f = filters == null ? new List<Filter>() : Handle.Get<List<Filter>>(filters);
        var set = new PartSet { Type = type, Industry = data.Industry(industry), Definition = type.Columns };
        foreach (var part in type.Parts.Where(x => f.All(y => y.Match(x))))
            set.Parts.Add(Engine.Copy(part));
        return Handle.New<CaPartSet>(set);
    }
    public static CaPart* CaCatalog_createNewPart(CaCatalog* p, string industry, string partType, int connectionPointCount)
    {
        var data = D(p);
        var type = data.PartType(industry, partType);
        return type == null ? null : Handle.New<CaPart>(Engine.NewPart(data.Industry(industry), type, connectionPointCount));
    }
    public static CaErrorStatus CaCatalog_insertPart(CaCatalog* p, CaPart* part, string tempFolder)
    {
        return Engine.Insert(Handle.Get<Catalog>(p), Handle.Get<PartData>(part), tempFolder);
    }
    public static CaErrorStatus CaCatalog_updatePart(CaCatalog* p, CaPart* part)
    {
        return Engine.Update(Handle.Get<Catalog>(p), Handle.Get<PartData>(part));
    }
    public static CaErrorStatus CaCatalog_deleteParts(CaCatalog* p, string industry, string partType, CaFilters* filters)
    {
        var cat = Handle.Get<Catalog>(p);
        if (cat.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
        var type = cat.Data.PartType(industry, partType);
        if (type == null) return CaErrorStatus.eInvalidArg;
        var f = Handle.Get<List<Filter>>(filters);
        type.Parts.RemoveAll(x => f.All(y => y.Match(x)));
        return CaErrorStatus.eOk;
    }
    public static string CaCatalog_imageFilePath(CaCatalog* p, CaPart* part)
    {
        return Engine.PartFile(D(p), Handle.Get<PartData>(part), "img", ".PNG");
    }
    public static Dictionary<int, string> CaCatalog_enums(CaCatalog* p, CaPartAttributeDefinition* definition)
    {
        return Engine.Enums(D(p), Handle.Get<AttributeDef>(definition));
    }
    public static Dictionary<string, string> CaCatalog_referenceTables(CaCatalog* p)
    {
        return D(p).ReferenceTables.ToDictionary(t => t.Name, t => t.Caption ?? t.Name);
    }
    public static CaReferenceDataSet* CaCatalog_referenceTableData(CaCatalog* p, string tableName)
    {
        var table = D(p).Table(tableName);
        if (table == null) return null;
        var set = new ReferenceDataSet { TableName = table.Name, Definition = table.Columns };
        foreach (var row in table.Rows)
            set.Rows.Add(table.Columns.Select(c => row.Get(c.ColumnName).Clone()).ToList());
        return Handle.New<CaReferenceDataSet>(set);
    }
    public static bool CaCatalog_isReferenced(CaCatalog* p, string tableName, CaContentValue* id)
    {
        return Engine.IsReferenced(D(p), tableName, new Value(CaContentValue_get(id)));
    }
    public static CaErrorStatus CaCatalog_deleteReferenceRow(CaCatalog* p, string tableName, CaContentValue* id)
    {
        var cat = Handle.Get<Catalog>(p);
        if (cat.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
        var table = cat.Data.Table(tableName);
        if (table == null || table.Columns.Count == 0) return CaErrorStatus.eInvalidArg;
        var key = new Value(CaContentValue_get(id));
        return table.Rows.RemoveAll(r => r.Get(table.Columns[0].ColumnName).Equals(key)) > 0 ? CaErrorStatus.eOk : CaErrorStatus.eInvalidArg;
    }
    public static string CaCatalog_unitString(CaCatalog* p, int unit)
    {
        var u = D(p).Units.FirstOrDefault(x => x.Id == unit);
        return u == null ? null : u.Name;
    }
    public static CaErrorStatus CaCatalog_startNewChange(CaCatalog* p, string name) { return Engine.Start(Handle.Get<Catalog>(p), name); }
    public static CaErrorStatus CaCatalog_commitChanges(CaCatalog* p, string name) { return Engine.Commit(Handle.Get<Catalog>(p), name); }
    public static CaErrorStatus CaCatalog_rollbackChanges(CaCatalog* p, string name) { return Engine.Rollback(Handle.Get<Catalog>(p), name); }
}

public static unsafe class Module1
{
    private static readonly CatalogService service = new CatalogService();

    /// <summary>Update the rows of a reference table from a data set (by the key in column 0).</summary>
    public static CaErrorStatus bds(CaCatalog* catalog, CaReferenceDataSet* set) { return Engine.WriteRows(Handle.Get<Catalog>(catalog), Handle.Get<ReferenceDataSet>(set), false); }
    /// <summary>Insert the rows of a data set into its reference table.</summary>
    public static CaErrorStatus bdr(CaCatalog* catalog, CaReferenceDataSet* set) { return Engine.WriteRows(Handle.Get<Catalog>(catalog), Handle.Get<ReferenceDataSet>(set), true); }
    /// <summary>Delete the rows of a data set from its reference table.</summary>
    public static CaErrorStatus bdq(CaCatalog* catalog, CaReferenceDataSet* set)
    {
        var set1 = Handle.Get<ReferenceDataSet>(set);
        var id = NativeMethods.CaContentValue_new(null);
        CaErrorStatus status = CaErrorStatus.eOk;
        foreach (var row in set1.Rows)
        {
            NativeMethods.CaContentValue_assignFrom(id, Handle.Of<CaContentValue>(row[0]));
            if ((status = NativeMethods.CaCatalog_deleteReferenceRow(catalog, set1.TableName, id)) != CaErrorStatus.eOk) break;
        }
        Handle.Destroy(id); NativeMethods.operator_delete(id);
        return status;
    }
    /// <summary>The catalog service.</summary>
    public static CaCatalogService* bfn() { return Handle.Of<CaCatalogService>(service); }
    /// <summary>Release a catalog that the service loaded.</summary>
    public static void bfh(CaCatalogService* p, CaCatalog* catalog)
    {
        Handle.Get<CatalogService>(p).Loaded.Remove(Handle.Get<Catalog>(catalog));
    }
    // filters: remove, add, item, size, destroy, construct
    public static void bgy(CaFilters* p, CaIFilter* f) { Handle.Get<List<Filter>>(p).Remove(Handle.Get<Filter>(f)); }
    public static void bgz(CaFilters* p, CaIFilter* f) { Handle.Get<List<Filter>>(p).Add(Handle.Get<Filter>(f)); }
    public static CaIFilter* bha(CaFilters* p, int index) { return Handle.Of<CaIFilter>(Handle.Get<List<Filter>>(p)[index]); }
    public static int bhb(CaFilters* p) { return Handle.Get<List<Filter>>(p).Count; }
    public static void bhc(CaFilters* p) { Handle.Destroy(p); }
    public static CaFilters* bhd(CaFilters* p) { Handle.Set(p, new List<Filter>()); return p; }
    public static void* @new(int size) { return NativeMethods.operator_new((ulong)size); }
    public static void delete(void* p) { NativeMethods.operator_delete(p); }
}
