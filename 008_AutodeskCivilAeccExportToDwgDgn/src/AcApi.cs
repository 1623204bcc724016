/*
 * Static helpers around the AutoCAD document manager that find an already open drawing by path,
 * open and activate drawings, close the current one in favour of another, and save the current
 * drawing. The properties chain from CurDoc to CurDatabase, then to CurTransactionManager and
 * CurEditor, and each yields null when there is no current document. Drawings opened here are
 * recorded in ExportViewModel.DocsShouldBeClosed so that they can be closed later. Most methods
 * catch exceptions, log them through Source.Utils.WriteExceptionLog and do not rethrow.
 */
using System;

using AcCmn = Autodesk.AutoCAD.Runtime;
using AcAp = Autodesk.AutoCAD.ApplicationServices;
using AcDbDev = Autodesk.AutoCAD.Internal.DatabaseServices;
using AcDb = Autodesk.AutoCAD.DatabaseServices;
using AcEd = Autodesk.AutoCAD.EditorInput;
using AcGeom = Autodesk.AutoCAD.Geometry;
using AcWnd = Autodesk.AutoCAD.Windows;
using AeccDb = Autodesk.Civil.DatabaseServices;

using System.IO;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;


namespace Autodesk.Civil.AeccExportToDwgDgn
{
    public sealed class AcApi
    {
        static AcApi()
        {
        }

        /// <summary>
        /// Returns true as soon as a matching open document is found, after asking SetCurDocument
        /// to switch to it, and returns false when no open document has this path.
        /// </summary>
        public static bool ActivateTheDrawingIfOpened(string fileName)
        {
            AcAp.Document openedDoc = GetTheOpenedDocument(fileName);
            if (openedDoc != null)
            {
                SetCurDocument(openedDoc);
                return true;
            }
            return false;
        }

        public static AcAp.Document GetTheOpenedDocument(string fileName)
        {
            // The path must exist on disk; otherwise null is returned even if a document with that
            // name is open. The match is a case-insensitive comparison of the full path strings,
            // so a relative path never matches an open document's absolute path.
            if (File.Exists(fileName))
            {
                foreach (AcAp.Document doc in Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager)
                {
                    if (string.Compare(doc.Database.Filename, fileName, true) == 0)
                    {
                        return doc;
                    }
                }
            }
            return null;
        }

        public static void CloseCurDocAndActiveOriginalOne(AcAp.Document beToActivedDoc)
        {
            try
            {
                // The current document is captured before switching, because after SetCurDocument
                // the property points at beToActivedDoc. Closing with discard drops any unsaved
                // changes in the captured document.
                AcAp.Document curDoc = CurDoc;

                //switch the original doc for modify
                SetCurDocument(beToActivedDoc);

                if (curDoc != null)
                {
                    AcAp.DocumentExtension.CloseAndDiscard(curDoc);
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("CloseCurDocAndActiveOriginalOne", ex);
            }
        }

        /// <summary>
        /// Switching happens only while some document is current, and both the MDI active document
        /// and the manager's current document are set to the same target.
        /// </summary>
        public static void SetCurDocument(AcAp.Document beToActivedDoc)
        {
            if (CurDoc != null)
            {
                AcAp.Application.DocumentManager.MdiActiveDocument = beToActivedDoc;
                AcAp.Application.DocumentManager.CurrentDocument = beToActivedDoc;
            }
        }

        public static bool OpenTheDrawingAndSetCurrent(string fileName)
        {
            try
            {
                if ( ! File.Exists(fileName) )
                {
                    return false;
                }

                // The third argument opens the drawing for writing rather than read-only. The path
                // is recorded for later closing only when Open returns a document.
                AcAp.Document newDoc = AcAp.DocumentCollectionExtension.Open(AcAp.Application.DocumentManager, fileName, false);
                if (newDoc != null)
                {
                    SetCurDocument(newDoc);
                    ExportViewModel.DocsShouldBeClosed.Add(fileName);
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("OpenTheDrawingAndSetCurrent", ex);
                return false;
            }

            return true;
        }
        #region --- properties ---

        public static AcAp.Document CurDoc
        {
            get
            {
                return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.CurrentDocument;
            }
        }

        public static AcDb.Database CurDatabase
        {
            get
            {
                if (CurDoc != null)
                {
                    return CurDoc.Database;
                }

                return null;
            }
        }


        public static AcDb.TransactionManager CurTransactionManager
        {
            get
            {
                if (CurDatabase != null)
                {
                    return CurDatabase.TransactionManager;
                }

                return null;
            }
        }

        public static AcEd.Editor CurEditor
        {
            get
            {
                if (CurDoc != null)
                {
                    return CurDoc.Editor;
                }

                return null;
            }
        }

        #endregion //---Properties---

        public static void SaveCurDoc()
        {
            try
            {
                AcAp.Document doc = CurDoc;
                if (doc != null)
                {
                    ((Autodesk.AutoCAD.Interop.IAcadDocument)AcAp.DocumentExtension.GetAcadDocument(doc)).Save();
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("AcApi.SaveCurDoc", ex);
            }
        }

        public static void SaveCurDocAs(string targetFileName)
        {
            try
            {
                AcAp.Document doc = CurDoc;
                if (doc != null)
                {
                    // The database is locked for the duration of SaveAs, and the copy is written
                    // in the current DWG format; the document keeps running after the save.
                    using (doc.LockDocument())
                    {
                        doc.Database.SaveAs(targetFileName, AcDb.DwgVersion.Current);
                    }
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("AcApi.SaveCurDocAs", ex);
            }
        }
    } // end API class
}
