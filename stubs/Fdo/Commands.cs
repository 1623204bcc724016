// Stand-in for the FDO data access API (OSGeo.FDO.Commands.*, OSGeo.FDO.Schema): the describe-schema
// and select commands of a connection. A provider's data here is what FeatureData.Put stored for
// the connection's location (its File, DefaultFileLocation or DataStore property): the schemas and
// the rows of each class.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using OSGeo.FDO.Commands;
using OSGeo.FDO.Commands.Feature;
using OSGeo.FDO.Commands.Schema;
using OSGeo.FDO.Schema;

namespace OSGeo.FDO.Schema
{
    public partial class ClassDefinition
    {
        public ClassDefinition(string name, string schemaName) { Name = name; SchemaName = schemaName; }
        public string SchemaName { get; set; }
        public bool IsAbstract { get; set; }
        public string QualifiedName { get { return SchemaName + ":" + Name; } }
    }

    public class ClassCollection : IEnumerable<ClassDefinition>
    {
        private readonly List<ClassDefinition> _items = new List<ClassDefinition>();
        public int Count { get { return _items.Count; } }
        public ClassDefinition this[int index] { get { return _items[index]; } }
        public void Add(ClassDefinition item) { _items.Add(item); }
        public IEnumerator<ClassDefinition> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class FeatureSchema
    {
        private readonly ClassCollection _classes = new ClassCollection();
        public FeatureSchema(string name) { Name = name; }
        public string Name { get; private set; }
        public ClassCollection Classes { get { return _classes; } }
    }

    public class FeatureSchemaCollection : IEnumerable<FeatureSchema>
    {
        private readonly List<FeatureSchema> _items = new List<FeatureSchema>();
        public int Count { get { return _items.Count; } }
        public void Add(FeatureSchema item) { _items.Add(item); }
        public IEnumerator<FeatureSchema> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }

    /// <summary>Stand-in: the schemas and rows of each provider's data, by location.</summary>
    public static class FeatureData
    {
        private static readonly Dictionary<string, FeatureSchemaCollection> _schemas = new Dictionary<string, FeatureSchemaCollection>(StringComparer.OrdinalIgnoreCase);
        private static readonly Dictionary<string, List<IDictionary<string, string>>> _rows = new Dictionary<string, List<IDictionary<string, string>>>(StringComparer.OrdinalIgnoreCase);

        public static void Put(string providerName, string location, FeatureSchemaCollection schemas)
        {
            _schemas[providerName + "|" + location] = schemas;
        }

        public static void PutRows(string providerName, string location, string qualifiedClassName, List<IDictionary<string, string>> rows)
        {
            _rows[providerName + "|" + location + "|" + qualifiedClassName] = rows;
        }

        internal static FeatureSchemaCollection Schemas(string providerName, string location)
        {
            FeatureSchemaCollection s;
            return _schemas.TryGetValue(providerName + "|" + location, out s) ? s : new FeatureSchemaCollection();
        }

        internal static List<IDictionary<string, string>> Rows(string providerName, string location, string qualifiedClassName)
        {
            List<IDictionary<string, string>> r;
            return _rows.TryGetValue(providerName + "|" + location + "|" + qualifiedClassName, out r) ? r : new List<IDictionary<string, string>>();
        }
    }
}

namespace OSGeo.FDO.Commands
{
    public enum CommandType
    {
        CommandType_Select = 0,
        CommandType_DescribeSchema = 16
    }

    public interface ICommand
    {
    }
}

namespace OSGeo.FDO.Commands.Schema
{
    public interface IDescribeSchema : ICommand
    {
        FeatureSchemaCollection Execute();
    }
}

namespace OSGeo.FDO.Commands.Feature
{
    public interface IFeatureReader
    {
        bool ReadNext();
        string GetString(string name);
        void Close();
    }

    public interface ISelect : ICommand
    {
        void SetFeatureClassName(string value);
        IFeatureReader Execute();
    }
}

namespace OSGeo.FDO.Connections
{
    public partial interface IConnection
    {
        ICommand CreateCommand(CommandType commandType);
    }
}

namespace OSGeo.FDO.ClientServices
{
    public partial class Connection
    {
        private string Location
        {
            get
            {
                var p = ConnectionInfo.ConnectionProperties;
                return p.GetProperty("File") ?? p.GetProperty("DefaultFileLocation") ?? p.GetProperty("DataStore") ?? "";
            }
        }

        public ICommand CreateCommand(CommandType commandType)
        {
            if (ConnectionState != OSGeo.FDO.Connections.ConnectionState.ConnectionState_Open)
                throw new OSGeo.FDO.Common.Exception("The connection is not open.");
            switch (commandType)
            {
                case CommandType.CommandType_DescribeSchema: return new DescribeSchemaCommand(this);
                case CommandType.CommandType_Select: return new SelectCommand(this);
                default: throw new OSGeo.FDO.Common.Exception("The command is not supported.");
            }
        }

        private class DescribeSchemaCommand : IDescribeSchema
        {
            private readonly Connection _connection;
            public DescribeSchemaCommand(Connection connection) { _connection = connection; }
            public FeatureSchemaCollection Execute() { return FeatureData.Schemas(_connection.ConnectionInfo.ProviderName, _connection.Location); }
        }

        private class SelectCommand : ISelect
        {
            private readonly Connection _connection;
            private string _className;
            public SelectCommand(Connection connection) { _connection = connection; }
            public void SetFeatureClassName(string value) { _className = value; }
            public IFeatureReader Execute() { return new Reader(FeatureData.Rows(_connection.ConnectionInfo.ProviderName, _connection.Location, _className)); }
        }

        private class Reader : IFeatureReader
        {
            private readonly List<IDictionary<string, string>> _rows;
            private int _index = -1;
            public Reader(List<IDictionary<string, string>> rows) { _rows = rows; }
            public bool ReadNext() { return ++_index < _rows.Count; }
            public string GetString(string name) { string v; return _rows[_index].TryGetValue(name, out v) ? v : null; }
            /// <summary>
            /// Close does nothing in this stub, since the reader only steps through an in-memory
            /// list, whereas a real FDO feature reader frees its provider resources when closed.
            /// </summary>
            public void Close() { }
        }
    }
}
