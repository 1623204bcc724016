using System.Text;
using System.Resources;
using System.Globalization;
using System.Windows.Forms;
using System.IO;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    /// <summary>
    /// This singleton class contained all resources for this project
    /// </summary>
    internal class ResourceMgr
    {
        /// <summary>
        /// Created in the constructor, but the ResourceManager property re-creates it if it is ever
        /// null, so reads should go through that property.
        /// </summary>
        protected System.Resources.ResourceManager _pResourceManager;
        /// <summary>
        /// Stores the current culture for this resource manager. The current culture doesn't seem to come into effect when only the default
        /// resource is being used; so we do the extra work to force the resource to use the current culture
        /// </summary>
        protected CultureInfo _pCultureInfo;

        /// <summary>
        /// Protected so that callers reach the single shared copy through Instance and do not build
        /// their own.
        /// </summary>
        protected ResourceMgr()
        {
            _pCultureInfo = null;
            _pResourceManager = new ResourceManager("Autodesk.Map.Catalog.Resource.MapSession.MapSessionRes", this.GetType().Assembly);
        }

        static public ResourceMgr Instance
        {
            get
            {
                // Lazy creation with no lock. Two threads reaching this at the same time could
                // each build an instance, and the last one written wins.
                if (null == _instance)
                {
                    _instance = new ResourceMgr();
                }

                return _instance;
            }
        }

        /// <summary>
        /// A null CultureInfo falls back to the ResourceManager's own lookup, which uses the
        /// thread's current UI culture.
        /// </summary>
        public object GetObject(string name)
        {
            if (null != _pCultureInfo)
                return ResourceManager.GetObject(name, _pCultureInfo);
            else
                return ResourceManager.GetObject(name);
        }

        public UnmanagedMemoryStream GetStream(string name)
        {
            if (null != _pCultureInfo)
                return ResourceManager.GetStream(name, _pCultureInfo);
            else
                return ResourceManager.GetStream(name);
        }

        /// <summary>
        /// Never returns null. A missing key gives an empty string, so callers cannot tell a
        /// missing entry from an empty one.
        /// </summary>
        public string GetString(string name)
        {
            string s;
            if (null != _pCultureInfo)
                s = ResourceManager.GetString(name, _pCultureInfo);
            else
                s = ResourceManager.GetString(name);

            if (null == s)
                s = string.Empty;
            return s;
        }

        static protected ResourceMgr _instance = null;

        /// <summary>
        /// Both GetObject and GetStream and GetString read through this property, which makes sure
        /// a manager exists.
        /// </summary>
        public ResourceManager ResourceManager
        {
            get
            {
                if (null == _pResourceManager)
                {
                    _pResourceManager = new ResourceManager("Autodesk.Map.Catalog.Resource.MapSession.MapSessionRes", this.GetType().Assembly);
                }

                return _pResourceManager;
            }
        }

        /// <summary>
        /// This class will always querys the resource by the culture we set. If the CultureInfo is null; it will use current culture
        /// </summary>
        public CultureInfo CultureInfo
        {
            get
            {
                return _pCultureInfo;
            }
            // Setting null brings back the default culture lookup for all later calls on the
            // shared instance.
            set
            {
                _pCultureInfo = value;
            }
        }
    }
}
