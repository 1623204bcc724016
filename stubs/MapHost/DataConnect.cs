// Stand-in for the map host's data connect and its drawing-side notifications, as the runner's host commands:
//   MAPDATASTORE    a provider's data store and a user's account in it (provider, data store, user, password)
//   MAPCONNECT      a feature source: provider, connection name, connection values (name=value;...), then, for a
//                   provider that asks for credentials, 002's login form for it, connected through the FDO
//                   stand-in; then the file of its schema and features (empty: the File value) and the classes
//                   to add as layers of the current map, one a line, an empty line ends
//   MAPOBJECTCLASS  defines or deletes an object class of the drawing (Define|Delete, class name)
// The data file is an FDO schema document (xs:schema), or an fdo:DataStore holding xs:schema elements and
// then the features, one element a feature named after its class, a child a property (geometry as WKT).
// Plain: it holds what is connected and passes the drawing's changes to the catalog framework.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.UI;
using Autodesk.Map.Catalog.Resource;
using Autodesk.Map.Metadata.Common;
using OSGeo.FDO.ClientServices;
using OSGeo.FDO.Connections;
using OSGeo.MapGuide;
using Util = Autodesk.Gis.Map.Platform.Utils.Util;

namespace Autodesk.Gis.Map.Platform
{
    public static partial class DataConnect
    {
        /// <summary>The providers whose connections ask for a user name and password.</summary>
        public static readonly string[] CredentialProviders = { "ArcSDE", "SQLServerSpatial", "MySQL", "PostgreSQL", "Oracle", "WFS", "WMS" };
        /// <summary>The open FDO connection of each feature source connected with a login.</summary>
        public static Dictionary<string, IConnection> Connections { get; } = new Dictionary<string, IConnection>();

        private static Editor Ed => Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;

        private static string Ask(string message)
        {
            var r = Ed.GetString(new PromptStringOptions(message) { AllowSpaces = true });
            return r.Status == PromptStatus.OK ? r.StringResult.Trim() : null;
        }

        /// <summary>Runs the host command of that name.</summary>
        public static void Run(string command)
        {
            switch (command)
            {
                case "MAPDATASTORE": CreateDataStore(); break;
                case "MAPCONNECT": Connect(); break;
                case "MAPOBJECTCLASS": ObjectClass(); break;
                case "MAPSITEACCOUNT": CreateSiteAccount(); break;
                case "MAPSITERESOURCES": ListSiteResources(); break;
            }
        }

        private static void CreateDataStore()
        {
            string provider = Ask("Provider: "), store = Ask("Data store: "), user = Ask("User name: "), password = Ask("Password: ");
            if (string.IsNullOrEmpty(provider) || string.IsNullOrEmpty(store) || string.IsNullOrEmpty(user) || password == null) return;
            DataStores.Create(provider, store, user, password);
            Ed.WriteMessage("Data store " + store + " of " + provider + ": account " + user + "\n");
        }

        private static void Connect()
        {
            string provider = Ask("Provider: "), name = Ask("Connection name: "), text = Ask("Connection values (name=value;...): ");
            if (string.IsNullOrEmpty(provider) || string.IsNullOrEmpty(name) || text == null) return;
            var fs = new MgResourceIdentifier("Library://" + name + ".FeatureSource");
            if (Util.ResourceService.ResourceExists(fs)) { Ed.WriteMessage("A connection named " + name + " exists.\n"); return; }
            var values = new Hashtable();
            foreach (var pair in text.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Where(p => p.Contains('=')))
                values[pair.Substring(0, pair.IndexOf('=')).Trim()] = pair.Substring(pair.IndexOf('=') + 1).Trim();
            IConnection connection = null;
            if (CredentialProviders.Any(p => provider.IndexOf(p, StringComparison.OrdinalIgnoreCase) >= 0))
            {
                connection = Login(provider, name, values);
                if (connection == null) { Ed.WriteMessage("Connection " + name + " cancelled.\n"); return; }
                values["Username"] = connection.ConnectionInfo.ConnectionProperties.GetProperty("Username");
                values["Password"] = "%MG_PASSWORD%";
            }
            string file = Ask("Schema file" + (values["File"] is string f ? " <" + f + ">" : "") + ": ");
            if (string.IsNullOrEmpty(file)) file = values["File"] as string;
            XElement data;
            try { data = XDocument.Load(file).Root; }
            catch (Exception e) when (e is System.IO.IOException || e is System.Xml.XmlException || e is ArgumentException) { Ed.WriteMessage("Cannot read " + file + ": " + e.Message + "\n"); connection?.Close(); return; }

            var content = new XElement("FeatureSource", new XElement("Provider", provider),
                values.Keys.Cast<string>().OrderBy(k => k).Select(k => new XElement("Parameter", new XElement("Name", k), new XElement("Value", values[k]))));
            Util.ResourceService.SetResource(fs, new MgByteReader(content.ToString(), "text/xml"), null);
            if (connection != null) Connections[fs.ToString()] = connection;
            int count = Load(fs, data);
            var classes = Util.FeatureService.DescribeSchema(fs, "").SelectMany(s => s.GetClasses()).ToList();
            Ed.WriteMessage("Connected " + name + " (" + provider + "): " + string.Join(", ", classes.Select(c => c.GetName())) + ", " + count + " features\n");
            CatalogFramework.Notify("FeatureSourceAdded", null, name);

            var map = AcMapMapManagementService.GetInstance(HostApplicationServices.WorkingDatabase).GetCurrentMap();
            string className;
            while (!string.IsNullOrEmpty(className = Ask("Class to add as a layer: ")))
            {
                var cls = classes.FirstOrDefault(c => string.Equals(c.GetName(), className, StringComparison.OrdinalIgnoreCase))
                          ?? classes.FirstOrDefault(c => string.Equals(c.Name, className, StringComparison.OrdinalIgnoreCase));
                if (cls == null) { Ed.WriteMessage("No class " + className + " in " + name + ".\n"); continue; }
                AddLayer(map, fs, cls);
            }
        }

        /// <summary>Shows the provider's login form until the FDO stand-in accepts the credentials; null when cancelled.</summary>
        private static IConnection Login(string provider, string name, Hashtable values)
        {
            if (provider.IndexOf("SQLServerSpatial", StringComparison.OrdinalIgnoreCase) >= 0)
                using (var form = new SQLServerSpatialConnectionLoginForm(name, "", "", false, false, true))
                using (var validator = new FdoValidateSQLServerSpatialCredentials(provider, "Username", "Password", values))
                {
                    form.ValidateCredentials += validator.FdoValidateCredentialsEventHandler;
                    return form.ShowDialog() == DialogResult.OK ? validator.ReleaseConnection : null;
                }
            if (provider.IndexOf("ArcSDE", StringComparison.OrdinalIgnoreCase) >= 0)
                using (var form = new ArcSDEConnectionLoginForm(name, "", "", false, false, true))
                using (var validator = new FdoValidateArcSDECredentials(provider, "Username", "Password", values))
                {
                    form.ValidateCredentials += validator.FdoValidateArcSDECredentialsEventHandler;
                    return form.ShowDialog() == DialogResult.OK ? validator.ReleaseConnection : null;
                }
            using (var form = new ConnectionLoginForm(name, "", "", false, true))
            using (var validator = new FdoValidateCredentials(provider, "Username", "Password", values))
            {
                form.ValidateCredentials += validator.FdoValidateCredentialsEventHandler;
                return form.ShowDialog() == DialogResult.OK ? validator.ReleaseConnection : null;
            }
        }

        /// <summary>Applies the file's schemas to the feature source and inserts its features; returns their count.</summary>
        public static int Load(MgResourceIdentifier fs, XElement data)
        {
            XNamespace xs = "http://www.w3.org/2001/XMLSchema";
            foreach (var schema in data.Name == xs + "schema" ? new[] { data } : data.Elements(xs + "schema"))
                foreach (var s in Util.FeatureService.XmlToSchema(schema.ToString()))
                    Util.FeatureService.ApplySchema(fs, s);
            var classes = Util.FeatureService.DescribeSchema(fs, "").SelectMany(s => s.GetClasses()).ToList();
            int count = 0;
            foreach (var feature in data.Elements().Where(e => e.Name.Namespace != xs))
            {
                var cls = classes.FirstOrDefault(c => c.Name == feature.Name.LocalName);
                if (cls == null) continue;
                var row = new MgPropertyCollection();
                foreach (var value in feature.Elements().Where(v => cls.GetProperties().Contains(v.Name.LocalName)))
                {
                    var def = cls.GetProperties().GetItem(value.Name.LocalName);
                    switch ((def as MgDataPropertyDefinition)?.DataType ?? MgPropertyType.Geometry)
                    {
                        case MgPropertyType.Geometry: row.Add(new MgGeometryProperty(def.Name, new MgByteReader(value.Value, "text/plain"))); break;
                        case MgPropertyType.Int16: case MgPropertyType.Int32: row.Add(new MgInt32Property(def.Name, (int)value)); break;
                        case MgPropertyType.Int64: row.Add(new MgInt64Property(def.Name, (long)value)); break;
                        case MgPropertyType.Single: case MgPropertyType.Double: row.Add(new MgDoubleProperty(def.Name, (double)value)); break;
                        case MgPropertyType.Boolean: row.Add(new MgBooleanProperty(def.Name, (bool)value)); break;
                        default: row.Add(new MgStringProperty(def.Name, value.Value)); break;
                    }
                }
                var commands = new MgFeatureCommandCollection();
                commands.Add(new MgInsertFeatures(cls.GetName(), row));
                Util.FeatureService.UpdateFeatures(fs, commands, false);
                count++;
            }
            return count;
        }

        /// <summary>A layer of the map over the class: its layer definition, the layer and its display element.</summary>
        public static AcMapLayer AddLayer(AcMapMap map, MgResourceIdentifier fs, MgClassDefinition cls)
        {
            string name = Util.PopulateUniqueLayerName(map, cls.Name);
            var ld = new MgResourceIdentifier("Library://" + fs.GetName() + "/" + name + ".LayerDefinition");
            var xml = new XElement("LayerDefinition", new XAttribute("version", "1.0.0"), new XElement("VectorLayerDefinition",
                new XElement("ResourceId", fs.ToString()), new XElement("FeatureName", cls.GetName()), new XElement("FeatureNameType", "FeatureClass"),
                new XElement("Geometry", cls.GetDefaultGeometryPropertyName())));
            Util.ResourceService.SetResource(ld, new MgByteReader(xml.ToString(), "text/xml"), null);
            var layer = new AcMapLayer(ld, Util.ResourceService) { Name = name, LegendLabel = name, FeatureSourceId = fs.ToString(), FeatureClassName = cls.GetName(), ClassDefinition = cls };
            map.AddLayer(layer);
            var db = HostApplicationServices.WorkingDatabase;
            var element = ((DBDictionary)db.NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite)).SetAt("MAPLAYER_" + map.Name + "_" + name, new Autodesk.Gis.Map.DisplayManagement.Element { Name = name });
            ((Autodesk.Gis.Map.DisplayManagement.Map)Interop.AcMapDisplayManagementService.GetDMMapFromMap(map).GetObject(OpenMode.ForWrite)).Add(element);
            Interop.AcMapDisplayManagementService.SetDMElementOfLayer(layer, element);
            Ed.WriteMessage("Layer " + name + " of " + map.Name + ": " + cls.GetName() + "\n");
            return layer;
        }

        private static void ObjectClass()
        {
            var o = new PromptKeywordOptions("Object class [Define/Delete]: ");
            o.Keywords.Add("Define"); o.Keywords.Add("Delete");
            var k = Ed.GetKeywords(o);
            string name = k.Status == PromptStatus.OK ? Ask("Class name: ") : null;
            if (string.IsNullOrEmpty(name)) return;
            var classes = CatalogFramework.ObjectClasses(HostApplicationServices.WorkingDatabase);
            bool define = k.StringResult == "Define";
            if (define == classes.Contains(name)) { Ed.WriteMessage("Object class " + name + (define ? " exists.\n" : " does not exist.\n")); return; }
            if (define) classes.Add(name); else classes.Remove(name);
            Ed.WriteMessage("Object class " + name + (define ? " defined.\n" : " deleted.\n"));
            CatalogFramework.Notify(define ? "FeatureClassDefinitionCreated" : "FeatureClassDefinitionDeleted", "", name);
        }
    }
}

namespace Autodesk.Map.Catalog.Resource
{
    public partial interface IResourceStorage
    {
        void Connect();
        void Disconnect();
        event ResourceEventHandler ResourceModified;
    }

    /// <summary>
    /// The catalog framework's part for the drawing: the storages it connects for the active drawing, by their
    /// class as the host registers them, and the map session's changes passed to their callbacks, as the host's
    /// native reactor does.
    /// </summary>
    public static partial class CatalogFramework
    {
        public static List<string> StorageClasses { get; } = new List<string> { "Autodesk.Map.Catalog.Resource.MapSession.MapSessionResourceStorage, Autodesk.Map.Catalog.Resource.MapSession" };
        private static readonly List<IResourceStorage> storages = new List<IResourceStorage>();
        private static readonly Dictionary<Database, List<string>> objectClasses = new Dictionary<Database, List<string>>();
        private static Database connectedDb;
        private static string connectedFile;

        /// <summary>The object classes defined in the drawing.</summary>
        public static List<string> ObjectClasses(Database db)
        {
            if (db == null) return new List<string>();
            if (!objectClasses.TryGetValue(db, out var list)) objectClasses[db] = list = new List<string>();
            return list;
        }

        /// <summary>Connects the storages to the active drawing (again when it changed or was saved under another name); their roots make the catalog.</summary>
        internal static void ConnectActiveDrawing(IList<IComposite> catalog)
        {
            var db = HostApplicationServices.WorkingDatabase;
            if (db == null || (db == connectedDb && db.Filename == connectedFile)) return;
            if (storages.Count == 0)
                foreach (var name in StorageClasses)
                {
                    var type = Type.GetType(name, false);
                    if (type == null) continue;
                    var storage = (IResourceStorage)Activator.CreateInstance(type);
                    storage.ResourceModified += (s, e) => { if (e.Source.IsInitialized) (e.Source as IResourceExtension)?.Refresh(); };
                    storages.Add(storage);
                }
            foreach (var storage in storages)
            {
                if (storage.RootResource != null) catalog.Remove(storage.RootResource);
                storage.Disconnect();
                storage.Connect();
                catalog.Add(storage.RootResource);
            }
            connectedDb = db; connectedFile = db.Filename;
        }

        /// <summary>Calls the callback of that name on each connected storage that has it: strings as characters, null as a null pointer.</summary>
        public static unsafe void Notify(string callback, params string[] args)
        {
            foreach (var storage in storages.Where(s => s.State == ResourceStorageState.Opened))
            {
                var method = storage.GetType().GetMethod(callback);
                if (method == null) continue;
                var ps = method.GetParameters();
                var memory = args.Select(a => a == null ? IntPtr.Zero : System.Runtime.InteropServices.Marshal.StringToHGlobalUni(a)).ToArray();
                // A pointer argument goes in boxed; Mono's reflection takes it as an IntPtr.
                object[] Args(bool boxed) => ps.Select((p, i) => boxed ? System.Reflection.Pointer.Box((void*)memory[i], p.ParameterType) : (object)memory[i]).ToArray();
                try { try { method.Invoke(storage, Args(true)); } catch (ArgumentException) { method.Invoke(storage, Args(false)); } }
                finally { foreach (var m in memory) System.Runtime.InteropServices.Marshal.FreeHGlobal(m); }
            }
        }
    }
}
