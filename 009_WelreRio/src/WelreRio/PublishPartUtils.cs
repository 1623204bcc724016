/*
 * Helper routines for the publishing workflow: packing GUID-named files into a CONTENT zip
 * archive, registering an xdata application name, creating a unique temporary folder, framing an
 * entity in an isometric view, and prompting for units and part type. The methods are independent
 * of each other, except that ZoomToEntity chains ZoomWin and IsoView. ZipIntoContentFile expects a
 * folder like the one PublishPart fills with the part's XML and PNG.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Geometry;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

namespace WelreRio
{
    public class PublishPartUtils
    {
        //Create Content File
        public void ZipIntoContentFile(string strSourceFilesDirectory,
                                        string strFullPathTargetFile)
        {
            try
            {
                // Any existing archive is deleted first, so the new one starts empty.
                if (File.Exists(strFullPathTargetFile))
                    File.Delete(strFullPathTargetFile);
                ZipFile zipF = ZipFile.Create(strFullPathTargetFile);
                zipF.BeginUpdate();
                string[] strSourceFiles = 
                    Directory.GetFiles(strSourceFilesDirectory);
                foreach (String file in strSourceFiles)
                {
                    // Only files whose name without extension is 36 characters long are packed,
                    // which matches the hyphenated text form of a GUID used for the part's .xml
                    // and .png; each is stored at the archive root under its file name.
                    if (Path.GetFileNameWithoutExtension(file).Length == 36
                        && Path.GetExtension(file) != "CONTENT")
                        zipF.Add(file, Path.GetFileName(file));
                }
                // CommitUpdate writes the added entries; errors are written to the active
                // document's command line instead of being thrown.
                zipF.CommitUpdate();
                zipF.Close();
            }
            catch (System.Exception ex)
            {
                Autodesk.AutoCAD.ApplicationServices.Core.Application.
                               DocumentManager.MdiActiveDocument.Editor.WriteMessage(ex.Message);
            }
        }

        //Add RegApp Record to the database
        public static void AddRegAppTableRecord(string regAppName)
        {
            // Registers the name in the active document's database, and returns early when no
            // document is active.
            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            Editor ed = doc.Editor;
            Database db = doc.Database;
            using (Transaction trans = doc.TransactionManager.StartTransaction())
            {
                // Open the Registered Application table
                RegAppTable regAppTable =
                    (RegAppTable)trans.GetObject(
                    db.RegAppTableId,
                    OpenMode.ForRead,
                    false
                    );

                // Existing names are left alone, so repeated calls do no harm; the table is opened
                // for write only when a record must be added.
                if (!regAppTable.Has(regAppName))
                {
                    // Create a new table table record and add
                    // it to the table

                    regAppTable.UpgradeOpen();

                    RegAppTableRecord regAppTableRec =
                        new RegAppTableRecord();
                    regAppTableRec.Name = regAppName;
                    regAppTable.Add(regAppTableRec);

                    trans.AddNewlyCreatedDBObject(
                        regAppTableRec,
                        true
                        );
                }

                // Save the changes and dispose of the transaction
                trans.Commit();
            }
        }

        /// <summary>
        /// The same registration for an explicit database, which need not be the active one; a null
        /// database is ignored.
        /// </summary>
        public static void AddRegAppTableRecord(string regAppName, Database db)
        {
            if (db != null)
            {
                using (Transaction trans = db.TransactionManager.StartTransaction())
                {
                    // Open the Registered Application table
                    RegAppTable regAppTable =
                            (RegAppTable)trans.GetObject(
                            db.RegAppTableId,
                            OpenMode.ForRead,
                            false
                            );

                    if (!regAppTable.Has(regAppName))
                    {
                        // Create a new table table record and add
                        // it to the table

                        regAppTable.UpgradeOpen();

                        RegAppTableRecord regAppTableRec =
                                new RegAppTableRecord();
                        regAppTableRec.Name = regAppName;
                        regAppTable.Add(regAppTableRec);

                        trans.AddNewlyCreatedDBObject(
                            regAppTableRec,
                            true
                            );
                    }

                    // Save the changes and dispose of the transaction
                    trans.Commit();
                }
            }
        }

        //Create a temp folder to store all the files
        public static string CreateTempFolder(Guid guid)
        {
            // The folder is named after a newly generated GUID under the user's temp path,
            // regenerated until no directory of that name exists, and then created.
            guid = Guid.NewGuid();
            string tempFolder = Path.Combine(
                                        Path.GetTempPath(), guid.ToString());

            while (Directory.Exists(tempFolder))
            {
                guid = Guid.NewGuid();
                tempFolder = Path.Combine(
                                        Path.GetTempPath(), guid.ToString());
            }

            Directory.CreateDirectory(tempFolder);

            return tempFolder;
        }

        //Zoom to entity
        public static void ZoomToEntity(ObjectId entityObjectId)
        {
            // A null or invalid id returns without zooming.
            if (!entityObjectId.IsValid)
                return;

            Database db = entityObjectId.Database;
            Extents3d extents;
            using (Transaction trans = db.TransactionManager.StartTransaction())
            {
                Entity entity =
                    (Entity)trans.GetObject(entityObjectId, OpenMode.ForRead);
                extents = entity.GeometricExtents;

                trans.Commit();
            }

            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc != null)
            {
                Editor ed = doc.Editor;
                // The extents, read in world coordinates, are transformed by the inverse of the
                // current UCS before framing, so a non-world UCS is framed in its own terms.
                extents.TransformBy(ed.CurrentUserCoordinateSystem.Inverse());
                ZoomWin(ed, extents.MinPoint, extents.MaxPoint);
                IsoView();
            }
        }

        static void ZoomWin(Editor ed, Point3d min, Point3d max)
        {
            Point2d mn = new Point2d(min.X, min.Y);
            Point2d mx = new Point2d(max.X, max.Y);
            ViewTableRecord view = new ViewTableRecord();

            // The view is centred on the box and sized to it, ignoring Z: corners (0,0) and (10,4)
            // give centre (5,2), width 10 and height 4.
            view.CenterPoint = mn + ((mx - mn) / 2.0);
            view.Height = mx.Y - mn.Y;
            view.Width = mx.X - mn.X;

            ed.SetCurrentView(view);
        }

        public static void IsoView()
        {
            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;

            Database db = HostApplicationServices.WorkingDatabase;
            // The view direction is set only in tiled model space, but the tiled viewports are
            // refreshed from the database either way.
            if (db.TileMode)
            {
                Transaction trans = db.TransactionManager.StartTransaction();
                ViewportTableRecord view = (ViewportTableRecord)
                             trans.GetObject(db.CurrentViewportTableRecordId,
                                              OpenMode.ForWrite);
                if (view != null)
                {
                    // Direction (1,-1,1) looks from the +X, -Y, +Z side toward the origin, which
                    // is a south-east isometric view.
                    Vector3d direction = new Vector3d(1, -1, 1);
                    view.ViewDirection = direction;
                }
                trans.Commit();
            }
            doc.Editor.UpdateTiledViewportsFromDatabase();
        }

        //Prompt the user for units
        public static string PromptUserForUnits()
        {
            string unit = "";
            if (Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument != null)
            {
                Editor ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
                PromptKeywordOptions pko =
                                    new PromptKeywordOptions("\nSpecify the Measuring Unit ");
                pko.AllowNone = true;
                pko.Keywords.Add("Inches");
                pko.Keywords.Add("Millimeters");
                pko.Keywords.Default = "Inches";
                PromptResult pr = ed.GetKeywords(pko);
                // Cancel counts as Inches ("in"), any other keyword gives "mm", and any other
                // status leaves the result empty.
                if (pr.Status == PromptStatus.Cancel ||
                    pr.Status == PromptStatus.Keyword)
                {
                    if (pr.Status == PromptStatus.Cancel ||
                        (string)pr.StringResult == "Inches")
                    {
                        unit = "in";
                    }
                    else
                    {
                        unit = "mm";
                    }
                }
            }

            return unit;
        }

        public static string PromptUserForPartType()
        {
            string type = "";
            if (Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument != null)
            {
                Editor ed
                   = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
                PromptKeywordOptions pko =
                                  new PromptKeywordOptions("\nSpecify the Part Type " /*NOXLATE*/);
                pko.AllowNone = true;
                // Capital letters mark the shortcut a user may type, so Coupling and Cross are
                // told apart by CO and CR, and Plug and Pump by P and PU.
                pko.Keywords.Add("Cap");
                pko.Keywords.Add("COupling");
                pko.Keywords.Add("CRoss");
                pko.Keywords.Add("Elbow");
                pko.Keywords.Add("Hydrant");
                pko.Keywords.Add("Plug");
                pko.Keywords.Add("PUmp");
                pko.Keywords.Add("Reducer");
                pko.Keywords.Add("Tee");
                pko.Keywords.Add("Valve");
                pko.Keywords.Add("Wye");
                pko.Keywords.Default = "Elbow";
                PromptResult pr = ed.GetKeywords(pko);
                // Cancel and a chosen keyword both return StringResult; any other status returns
                // an empty string.
                if (pr.Status == PromptStatus.Cancel ||
                    pr.Status == PromptStatus.Keyword)
                {
                    type = pr.StringResult;
                }
            }

            return type;
        }
    }
}
