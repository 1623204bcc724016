// Stand-in for the map server's site connection (Autodesk.MapGuide.Studio.Site): a plain in-process
// server. A connection logs on to a site named by its address with an account that Sites.Create set
// up, and a wrong user or password is refused as the site does; the resources put to a site are kept
// in memory for the process, and a put of several resources reports its progress after each one.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.MapGuide.Studio.Site
{
    public enum ResourceType { Unknown, Folder, FeatureSource, DrawingSource, LayerDefinition, MapDefinition, WebLayout, ApplicationDefinition }

    public delegate void ProgressEventHandler(object sender, ProgressEventArgs e);

    public partial class ProgressEventArgs : EventArgs
    {
        public ProgressEventArgs(int estimatedPercentComplete) { EstimatedPercentComplete = estimatedPercentComplete; }
        public int EstimatedPercentComplete { get; }
    }

    /// <summary>Stand-in: the sites that answer, with the accounts allowed onto each.</summary>
    public static class Sites
    {
        // site address -> user -> password
        private static readonly Dictionary<string, Dictionary<string, string>> accounts = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Sets up the site (if new) and gives the user an account on it.</summary>
        public static void Create(string siteUrl, string userName, string password)
        {
            lock (accounts)
            {
                Dictionary<string, string> users;
                if (!accounts.TryGetValue(siteUrl.TrimEnd('/'), out users)) accounts[siteUrl.TrimEnd('/')] = users = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                users[userName] = password ?? "";
            }
        }

        internal static void Login(string siteUrl, string userName, string password)
        {
            lock (accounts)
            {
                Dictionary<string, string> users;
                string expected;
                if (!accounts.TryGetValue(siteUrl, out users)) throw new System.Net.WebException("The site " + siteUrl + " does not answer.", System.Net.WebExceptionStatus.NameResolutionFailure);
                if (!users.TryGetValue(userName, out expected) || expected != (password ?? "")) throw new UnauthorizedAccessException("Authentication failed for user '" + userName + "'.");
            }
        }
    }

    /// <summary>A resource of the site, named by its full id (Library://Folder/Name.Type).</summary>
    public partial class ResourceInfo
    {
        private readonly Connection connection;
        internal ResourceInfo(Connection connection, string fullName) { this.connection = connection; FullName = fullName; }
        public string FullName { get; }
        public bool Exists => connection.Resources.ContainsKey(FullName);
        public ResourceType ResourceType
        {
            get
            {
                ResourceType type;
                var suffix = FullName.Substring(FullName.LastIndexOf('.') + 1);
                return FullName.EndsWith("/") ? ResourceType.Folder : Enum.TryParse(suffix, out type) ? type : ResourceType.Unknown;
            }
        }
        public string Content => Exists ? connection.Resources[FullName] : null;
    }

    /// <summary>A logged-on connection to a site.</summary>
    public partial class Connection
    {
        private static readonly Dictionary<string, Dictionary<string, string>> sites = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
        private static readonly Dictionary<string, Dictionary<string, string>> siteData = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
        private volatile bool cancelRequested;

        public Connection(string siteUrl, string userName, string password)
        {
            if (string.IsNullOrEmpty(siteUrl)) throw new ArgumentException("No site address.", "siteUrl");
            if (string.IsNullOrEmpty(userName)) throw new UnauthorizedAccessException("No user name.");
            SiteUrl = siteUrl.TrimEnd('/');
            UserName = userName;
            Sites.Login(SiteUrl, userName, password);
            lock (sites)
            {
                if (!sites.ContainsKey(SiteUrl)) { sites[SiteUrl] = new Dictionary<string, string>(); siteData[SiteUrl] = new Dictionary<string, string>(); }
            }
        }

        public string SiteUrl { get; }
        public string UserName { get; }
        public event ProgressEventHandler Progress;

        internal Dictionary<string, string> Resources => sites[SiteUrl];

        public ResourceInfo NewResourceInfo(string fullName) => new ResourceInfo(this, fullName);

        /// <summary>The ids of the site's resources under a folder.</summary>
        public IList<string> GetResourceIds(string folder) => Resources.Keys.Where(k => k.StartsWith(folder ?? "", StringComparison.OrdinalIgnoreCase)).OrderBy(k => k).ToList();

        /// <summary>Data kept beside a resource (e.g. its credentials), or null.</summary>
        public string GetResourceData(string resourceId, string dataName)
        {
            string value;
            return siteData[SiteUrl].TryGetValue(resourceId + "#" + dataName, out value) ? value : null;
        }

        /// <summary>
        /// Puts resources (id, content) and their data (id#name, value) to the site, one after the other,
        /// reporting the share done after each. A cancelled request stops before the next one.
        /// </summary>
        public void SetResources(IList<KeyValuePair<string, string>> resources, IList<KeyValuePair<string, string>> data)
        {
            cancelRequested = false;
            int total = resources.Count + data.Count, done = 0;
            foreach (var item in resources.Select(r => new { Map = Resources, Item = r }).Concat(data.Select(d => new { Map = siteData[SiteUrl], Item = d })))
            {
                if (cancelRequested) throw new OperationCanceledException("The request was cancelled.");
                lock (sites) item.Map[item.Item.Key] = item.Item.Value;
                done++;
                Progress?.Invoke(this, new ProgressEventArgs(done * 100 / total));
            }
        }

        public void CancelRequest() { cancelRequested = true; }
    }
}
