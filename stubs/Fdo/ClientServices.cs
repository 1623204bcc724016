// Stand-in for the FDO data access API (OSGeo.FDO.ClientServices): the connection manager and the
// connection it makes. A provider here serves the data stores that DataStores.Create set up; Open
// logs into the data store named by the "DataStore" property (or the provider's only one) with the
// "Username" and "Password" properties, and refuses a wrong user or password as a provider does.
// An empty user name logs in as the operating system user (integrated login).
using System;
using System.Collections.Generic;
using System.Linq;
using OSGeo.FDO.Connections;

namespace OSGeo.FDO.ClientServices
{
    public static class FeatureAccessManager
    {
        private static readonly IConnectionManager _manager = new ConnectionManager();

        public static IConnectionManager GetConnectionManager() { return _manager; }
    }

    public class ConnectionManager : IConnectionManager
    {
        public IConnection CreateConnection(string providerName)
        {
            if (!DataStores.HasProvider(providerName))
                throw new OSGeo.FDO.Common.Exception("The provider '" + providerName + "' is not registered.");
            return new Connection(providerName);
        }
    }

    /// <summary>Stand-in: the data stores of each provider, with the accounts allowed into each.</summary>
    public static class DataStores
    {
        // provider -> data store -> user -> password
        private static readonly Dictionary<string, Dictionary<string, Dictionary<string, string>>> _stores =
            new Dictionary<string, Dictionary<string, Dictionary<string, string>>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Creates the data store (if new) and gives the user an account in it.</summary>
        public static void Create(string providerName, string dataStore, string userName, string password)
        {
            lock (_stores)
            {
                Dictionary<string, Dictionary<string, string>> provider;
                if (!_stores.TryGetValue(providerName, out provider))
                    _stores[providerName] = provider = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
                Dictionary<string, string> accounts;
                if (!provider.TryGetValue(dataStore, out accounts))
                    provider[dataStore] = accounts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                accounts[userName] = password;
            }
        }

        internal static bool HasProvider(string providerName)
        {
            lock (_stores) return providerName != null && _stores.ContainsKey(providerName);
        }

        internal static void Login(string providerName, string dataStore, string userName, string password)
        {
            lock (_stores)
            {
                Dictionary<string, Dictionary<string, string>> provider = _stores[providerName];
                Dictionary<string, string> accounts;
                if (string.IsNullOrEmpty(dataStore) && provider.Count == 1)
                    accounts = provider.Values.First();
                else if (dataStore == null || !provider.TryGetValue(dataStore, out accounts))
                    throw new OSGeo.FDO.Common.Exception("The data store '" + dataStore + "' does not exist.");

                bool integrated = string.IsNullOrEmpty(userName) && string.IsNullOrEmpty(password);
                string user = integrated ? Environment.UserName : userName;
                string expected;
                if (user == null || !accounts.TryGetValue(user, out expected) ||
                    (!integrated && !string.Equals(expected, password ?? string.Empty, StringComparison.Ordinal)))
                    throw new OSGeo.FDO.Common.Exception("Login failed for user '" + user + "'.");
            }
        }
    }

    /// <summary>Stand-in: a provider connection that opens only with valid credentials.</summary>
    public partial class Connection : IConnection
    {
        private readonly ConnectionInfo _info;
        private ConnectionState _state = ConnectionState.ConnectionState_Closed;

        public Connection(string providerName) { _info = new ConnectionInfo(providerName); }

        public IConnectionInfo ConnectionInfo { get { return _info; } }
        public ConnectionState ConnectionState { get { return _state; } }

        public string ConnectionString
        {
            get
            {
                IConnectionPropertyDictionary p = _info.ConnectionProperties;
                return string.Join(";", p.PropertyNames.Select(n => n + "=" + p.GetProperty(n)).ToArray());
            }
            set
            {
                foreach (string pair in (value ?? string.Empty).Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    int eq = pair.IndexOf('=');
                    if (eq > 0)
                        _info.ConnectionProperties.SetProperty(pair.Substring(0, eq).Trim(), pair.Substring(eq + 1));
                }
            }
        }

        public ConnectionState Open()
        {
            IConnectionPropertyDictionary p = _info.ConnectionProperties;
            DataStores.Login(_info.ProviderName, p.GetProperty("DataStore"), p.GetProperty("Username"), p.GetProperty("Password"));
            _state = ConnectionState.ConnectionState_Open;
            return _state;
        }

        public void Close() { _state = ConnectionState.ConnectionState_Closed; }

        public void Dispose() { Close(); }
    }
}
