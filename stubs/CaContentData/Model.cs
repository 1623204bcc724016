// Stand-in for the native content engine: the catalog store itself (industries, part types, attribute
// definitions, parts with connection points, reference tables), kept in memory and saved as XML.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

namespace CaContentEngine
{
    /// <summary>A content value: null, long, double, bool or string.</summary>
    public class Value
    {
        public Value() { }
        public Value(object v) { V = v; }
        [XmlIgnore] public object V;
        [XmlAttribute("t")]
        public string T
        {
            get { return V == null ? "null" : V is long ? "int" : V is double ? "real" : V is bool ? "bool" : "string"; }
            set { type = value; }
        }
        [XmlText]
        public string S
        {
            get { return V == null ? null : Convert.ToString(V, CultureInfo.InvariantCulture); }
            set
            {
                switch (type)
                {
                    case "int": V = long.Parse(value, CultureInfo.InvariantCulture); break;
                    case "real": V = double.Parse(value, CultureInfo.InvariantCulture); break;
                    case "bool": V = bool.Parse(value); break;
                    case "null": V = null; break;
                    default: V = value ?? string.Empty; break;
                }
            }
        }
        private string type = "string";
        public Value Clone() { return new Value(V); }
        public override bool Equals(object o) { return o is Value x && Equals(x.V, V) || (o is Value y && V != null && y.V != null && Convert.ToString(V, CultureInfo.InvariantCulture) == Convert.ToString(y.V, CultureInfo.InvariantCulture)); }
        public override int GetHashCode() { return V == null ? 0 : Convert.ToString(V, CultureInfo.InvariantCulture).GetHashCode(); }
    }

    public class NamedValue
    {
        [XmlAttribute] public string Name;
        public Value Value = new Value();
    }

    public class AttributeDef
    {
        [XmlAttribute] public string ColumnName;
        [XmlAttribute] public string DisplayName;
        [XmlAttribute] public string Description;
        [XmlAttribute] public int Type;
        [XmlAttribute] public int Unit;
        [XmlAttribute] public int UnitType;
        [XmlAttribute] public bool IsRequired;
        [XmlAttribute] public bool IsReadOnly;
        [XmlAttribute] public bool IsReferenceKey;
        [XmlAttribute] public string ForeignTable;
        [XmlAttribute] public string ForeignColumn;
        [XmlAttribute] public string TableName;
        public Value DefaultValue = new Value();
    }

    public class RowData
    {
        [XmlElement("V")] public List<NamedValue> Values = new List<NamedValue>();
        public Value Get(string name)
        {
            var nv = Values.FirstOrDefault(x => x.Name == name);
            if (nv == null) { nv = new NamedValue { Name = name }; Values.Add(nv); }
            return nv.Value;
        }
    }

    public class PartData : RowData
    {
        [XmlAttribute] public string Industry;
        [XmlAttribute] public string PartType;
        [XmlElement("ConnectionPoint")] public List<RowData> ConnectionPoints = new List<RowData>();
    }

    public class PartTypeData
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Caption;
        [XmlAttribute] public string Domain;
        [XmlElement("Column")] public List<AttributeDef> Columns = new List<AttributeDef>();
        [XmlElement("Part")] public List<PartData> Parts = new List<PartData>();
    }

    public class IndustryData
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Caption;
        [XmlElement("ConnectionPointColumn")] public List<AttributeDef> ConnectionPointColumns = new List<AttributeDef>();
        [XmlElement("PartType")] public List<PartTypeData> PartTypes = new List<PartTypeData>();
    }

    public class ReferenceTableData
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Caption;
        [XmlElement("Column")] public List<AttributeDef> Columns = new List<AttributeDef>();
        [XmlElement("Row")] public List<RowData> Rows = new List<RowData>();
    }

    public class UnitName
    {
        [XmlAttribute] public int Id;
        [XmlAttribute] public string Name;
    }

    /// <summary>The catalog file: one XML document.</summary>
    [XmlRoot("Catalog")]
    public class CatalogData
    {
        [XmlAttribute] public string CatalogId;
        [XmlAttribute] public string Version;
        [XmlAttribute] public int UnitSystem;
        [XmlElement("Industry")] public List<IndustryData> Industries = new List<IndustryData>();
        [XmlElement("ReferenceTable")] public List<ReferenceTableData> ReferenceTables = new List<ReferenceTableData>();
        [XmlElement("Unit")] public List<UnitName> Units = new List<UnitName>();
        [XmlAttribute] public long NextId = 1;

        [XmlIgnore] public string FilePath;
        [XmlIgnore] public bool ReadOnly;

        public IndustryData Industry(string name) { return Industries.FirstOrDefault(i => i.Name == name); }
        public PartTypeData PartType(string industry, string partType)
        {
            var ind = Industry(industry);
            return ind == null ? null : ind.PartTypes.FirstOrDefault(p => p.Name == partType);
        }
        public ReferenceTableData Table(string name) { return ReferenceTables.FirstOrDefault(t => t.Name == name); }

        private static readonly XmlSerializer serializer = new XmlSerializer(typeof(CatalogData));

        public static CatalogData Load(string path)
        {
            using (var s = File.OpenRead(path))
            {
                var c = (CatalogData)serializer.Deserialize(s);
                c.FilePath = path;
                // Each column knows the table it belongs to.
                foreach (var table in c.ReferenceTables)
                    foreach (var column in table.Columns)
                        column.TableName = table.Name;
                return c;
            }
        }

        public void Save(string path)
        {
            using (var s = File.Create(path))
                serializer.Serialize(s, this);
        }

        public CatalogData Copy()
        {
            using (var m = new MemoryStream())
            {
                serializer.Serialize(m, this);
                m.Position = 0;
                var c = (CatalogData)serializer.Deserialize(m);
                c.FilePath = FilePath; c.ReadOnly = ReadOnly;
                return c;
            }
        }
    }
}
