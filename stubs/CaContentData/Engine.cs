// Stand-in for the native content engine: loading, part and reference-row writes, and changes
// (a change works on the catalog in memory; committing writes the catalog file, rolling back
// restores the state at its start).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace CaContentEngine
{
    public static class Engine
    {
        private const string PId = "PID";

        public static PartData NewPart(IndustryData industry, PartTypeData type, int connectionPointCount)
        {
            var part = new PartData { Industry = industry == null ? null : industry.Name, PartType = type.Name };
            foreach (var c in type.Columns) part.Values.Add(new NamedValue { Name = c.ColumnName, Value = c.DefaultValue.Clone() });
            for (int i = 0; i < connectionPointCount; i++)
            {
                var cp = new RowData();
                if (industry != null)
                    foreach (var c in industry.ConnectionPointColumns) cp.Values.Add(new NamedValue { Name = c.ColumnName, Value = c.DefaultValue.Clone() });
                part.ConnectionPoints.Add(cp);
            }
            return part;
        }

        public static PartData Copy(PartData part)
        {
            return new PartData
            {
                Industry = part.Industry, PartType = part.PartType,
                Values = part.Values.Select(v => new NamedValue { Name = v.Name, Value = v.Value.Clone() }).ToList(),
                ConnectionPoints = part.ConnectionPoints.Select(cp => new RowData { Values = cp.Values.Select(v => new NamedValue { Name = v.Name, Value = v.Value.Clone() }).ToList() }).ToList()
            };
        }

        public static CaErrorStatus Load(CatalogService service, string file, bool readOnly, out Catalog catalog)
        {
            catalog = null;
            if (string.IsNullOrEmpty(file) || !File.Exists(file)) return CaErrorStatus.eFileNotExist;
            string full = Path.GetFullPath(file);
            if (!readOnly)
            {
                if ((File.GetAttributes(full) & FileAttributes.ReadOnly) != 0) return CaErrorStatus.eWriteAccessNeeded;
                if (service.Loaded.Any(c => !c.Data.ReadOnly && string.Equals(Path.GetFullPath(c.Data.FilePath), full, StringComparison.OrdinalIgnoreCase)))
                    return CaErrorStatus.eSharingViolation;
            }
            CatalogData data;
            try { data = CatalogData.Load(full); }
            catch (UnauthorizedAccessException) { return CaErrorStatus.eAccessDenied; }
            catch (IOException) { return CaErrorStatus.eSharingViolation; }
            catch (InvalidOperationException) { return CaErrorStatus.eInvalidFile; }
            data.ReadOnly = readOnly;
            catalog = new Catalog { Data = data };
            service.Loaded.Add(catalog);
            return CaErrorStatus.eOk;
        }

        public static CaErrorStatus Insert(Catalog catalog, PartData part, string tempFolder)
        {
            if (catalog.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
            var type = catalog.Data.PartType(part.Industry, part.PartType);
            if (type == null) return CaErrorStatus.eInvalidArg;
            var copy = Copy(part);
            // A part without a size id gets a new one; the connection points carry their part's id.
            if (copy.Get(PId).V == null || Convert.ToString(copy.Get(PId).V) == string.Empty)
            {
                copy.Get(PId).V = Guid.NewGuid().ToString();
                part.Get(PId).V = copy.Get(PId).V;
            }
            foreach (var cp in copy.ConnectionPoints) cp.Get(PId).V = copy.Get(PId).V;
            type.Parts.Add(copy);

            // The family's image and drawing are taken from the editor's work folder.
            foreach (var kind in new[] { new[] { "img", ".PNG" }, new[] { "dwg", ".DWG" } })
            {
                string family = Convert.ToString(copy.Get("PartFamilyID").V);
                if (string.IsNullOrEmpty(tempFolder) || string.IsNullOrEmpty(family)) break;
                string source = Path.Combine(tempFolder, kind[0], family + kind[1]);
                string target = PartFile(catalog.Data, copy, kind[0], kind[1]);
                if (File.Exists(source) && target != null)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    File.Copy(source, target, true);
                }
            }
            return CaErrorStatus.eOk;
        }

        /// <summary>The folder beside a catalog file that holds its images and drawings ("X.sqlite" has "X").</summary>
        public static string FilesFolder(string catalogFile)
        {
            return Path.Combine(Path.GetDirectoryName(catalogFile), Path.GetFileNameWithoutExtension(catalogFile));
        }

        /// <summary>A part family's file of the given kind (img / dwg), named after its PartFamilyID.</summary>
        public static string PartFile(CatalogData data, PartData part, string kind, string extension)
        {
            string family = Convert.ToString(part.Get("PartFamilyID").V);
            if (string.IsNullOrEmpty(family) || string.IsNullOrEmpty(data.FilePath)) return null;
            return Path.Combine(FilesFolder(data.FilePath), kind, family + extension);
        }

        public static void CopyFolder(string from, string to)
        {
            if (!Directory.Exists(from) || string.Equals(Path.GetFullPath(from), Path.GetFullPath(to), StringComparison.OrdinalIgnoreCase)) return;
            Directory.CreateDirectory(to);
            foreach (var file in Directory.GetFiles(from)) File.Copy(file, Path.Combine(to, Path.GetFileName(file)), true);
            foreach (var dir in Directory.GetDirectories(from)) CopyFolder(dir, Path.Combine(to, Path.GetFileName(dir)));
        }

        public static CaErrorStatus Update(Catalog catalog, PartData part)
        {
            if (catalog.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
            var type = catalog.Data.PartType(part.Industry, part.PartType);
            if (type == null) return CaErrorStatus.eInvalidArg;
            int index = type.Parts.FindIndex(x => x.Get(PId).Equals(part.Get(PId)));
            if (index < 0) return CaErrorStatus.eInvalidArg;
            type.Parts[index] = Copy(part);
            return CaErrorStatus.eOk;
        }

        /// <summary>Key and display text of the rows of the table a reference column points at.</summary>
        public static Dictionary<int, string> Enums(CatalogData data, AttributeDef def)
        {
            var result = new Dictionary<int, string>();
            var table = def == null ? null : data.Table(def.ForeignTable);
            if (table == null || table.Columns.Count == 0) return result;
            string key = string.IsNullOrEmpty(def.ForeignColumn) ? table.Columns[0].ColumnName : def.ForeignColumn;
            var text = table.Columns.FirstOrDefault(c => c.ColumnName != key && c.Type == 4) ?? table.Columns[0];
            foreach (var row in table.Rows)
            {
                var k = row.Get(key).V;
                if (k != null) result[Convert.ToInt32(k)] = Convert.ToString(row.Get(text.ColumnName).V);
            }
            return result;
        }

        public static bool IsReferenced(CatalogData data, string tableName, Value id)
        {
            foreach (var ind in data.Industries)
            {
                foreach (var col in ind.ConnectionPointColumns.Where(c => c.ForeignTable == tableName))
                    if (ind.PartTypes.Any(t => t.Parts.Any(p => p.ConnectionPoints.Any(cp => cp.Get(col.ColumnName).Equals(id))))) return true;
                foreach (var type in ind.PartTypes)
                    foreach (var col in type.Columns.Where(c => c.ForeignTable == tableName))
                        if (type.Parts.Any(p => p.Get(col.ColumnName).Equals(id))) return true;
            }
            foreach (var table in data.ReferenceTables)
                foreach (var col in table.Columns.Where(c => c.ForeignTable == tableName))
                    if (table.Rows.Any(r => r.Get(col.ColumnName).Equals(id))) return true;
            return false;
        }

        /// <summary>Writes rows into their table: inserted rows get a new key when they hold none.</summary>
        public static CaErrorStatus WriteRows(Catalog catalog, ReferenceDataSet set, bool insert)
        {
            if (catalog.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
            var table = catalog.Data.Table(set.TableName);
            if (table == null) return CaErrorStatus.eInvalidArg;
            foreach (var values in set.Rows)
            {
                RowData row;
                if (insert)
                {
                    row = new RowData();
                    table.Rows.Add(row);
                    if (values.Count > 0 && values[0].V == null) values[0].V = catalog.Data.NextId++;
                }
                else
                {
                    row = table.Rows.FirstOrDefault(r => r.Get(set.Definition[0].ColumnName).Equals(values[0]));
                    if (row == null) return CaErrorStatus.eInvalidArg;
                }
                for (int i = 0; i < set.Definition.Count && i < values.Count; i++)
                    row.Get(set.Definition[i].ColumnName).V = values[i].V;
            }
            return CaErrorStatus.eOk;
        }

        public static CaErrorStatus Start(Catalog catalog, string name)
        {
            if (catalog.Data.ReadOnly) return CaErrorStatus.eWriteOnReadonly;
            if (catalog.PendingChange != null) return CaErrorStatus.eInvalidArg;
            catalog.PendingChange = name;
            catalog.Snapshot = catalog.Data.Copy();
            return CaErrorStatus.eOk;
        }

        public static CaErrorStatus Commit(Catalog catalog, string name)
        {
            if (catalog.PendingChange != name) return CaErrorStatus.eInvalidArg;
            try { catalog.Data.Save(catalog.Data.FilePath); }
            catch (UnauthorizedAccessException) { return CaErrorStatus.eAccessDenied; }
            catalog.PendingChange = null;
            catalog.Snapshot = null;
            return CaErrorStatus.eOk;
        }

        public static CaErrorStatus Rollback(Catalog catalog, string name)
        {
            if (catalog.PendingChange != name) return CaErrorStatus.eInvalidArg;
            catalog.Data = catalog.Snapshot;
            catalog.PendingChange = null;
            catalog.Snapshot = null;
            return CaErrorStatus.eOk;
        }
    }
}
