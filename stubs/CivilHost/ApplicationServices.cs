// Stand-in for the civil host's application services (Autodesk.Civil.ApplicationServices): the civil
// document of each drawing, holding its sites, alignments, surfaces, styles and settings.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.DatabaseServices.Styles;
using Autodesk.Civil.Settings;

namespace Autodesk.Civil.ApplicationServices
{
    public static partial class CivilApplication
    {
        public static CivilDocument ActiveDocument
        {
            get
            {
                var db = HostApplicationServices.WorkingDatabase;
                return db == null ? null : CivilDocument.GetCivilDocument(db);
            }
        }
    }

    public partial class CivilDocument
    {
        private static readonly Dictionary<Database, CivilDocument> documents = new Dictionary<Database, CivilDocument>();
        private CivilDocument(Database db) { Database = db; Styles = new StylesRoot(db); Settings = new SettingsRoot(); }

        public static CivilDocument GetCivilDocument(Database db)
        {
            lock (documents)
            {
                if (!documents.TryGetValue(db, out var d)) documents[db] = d = new CivilDocument(db);
                return d;
            }
        }

        public Database Database { get; }
        public StylesRoot Styles { get; }
        public SettingsRoot Settings { get; }

        /// <summary>Ids of the live objects of type T in the drawing, in the order they were added.</summary>
        internal ObjectIdCollection IdsOf<T>(Func<T, bool> where = null) where T : Autodesk.AutoCAD.DatabaseServices.DBObject
            => new ObjectIdCollection(Database.AllObjects.OfType<T>().Where(o => where == null || where(o)).Select(o => o.ObjectId).ToArray());

        public ObjectIdCollection GetSiteIds() => IdsOf<Site>();
        public ObjectIdCollection GetAlignmentIds() => IdsOf<Alignment>();
        public ObjectIdCollection GetSitelessAlignmentIds() => IdsOf<Alignment>(a => a.IsSiteless);
        public ObjectIdCollection GetSurfaceIds() => IdsOf<Surface>();
    }
}
