using System;
using System.ComponentModel;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using System.Windows;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.AutoCAD.Windows.Data;
using CivilArx = Autodesk.Civil;
using I = Autodesk.AutoCAD.Windows;
using Autodesk.Windows;
using Autodesk.AutoCAD.Ribbon;
using Autodesk.AutoCAD.PlottingServices;
using Autodesk.AutoCAD.Colors;

namespace Autodesk.Civil.Windows
{
	//Provides helpers for context specific command UI
    public class ContextRuleHelpers
    {
        /// <summary>
        /// Wraps a database transaction so callers can read objects with a using block. Dispose
        /// commits and disposes the inner transaction only when the wrapper owns it, that is when
        /// reusingTopTrans is false; StartRibbonTransaction passes false.
        /// </summary>
        public class RibbonTransaction : System.IDisposable
        {
            /// <summary>
            /// Set once cleanup has run, so a second Dispose call, or the finalizer after an
            /// explicit Dispose, does nothing.
            /// </summary>
            protected bool disposed = false;
            /// <summary>
            /// The wrapped transaction that every GetObject overload forwards to. Dispose sets it
            /// to null, so a GetObject call after disposal throws a NullReferenceException.
            /// </summary>
            private Autodesk.AutoCAD.DatabaseServices.Transaction innerTrans = null;
            /// <summary>
            /// When true, the transaction is treated as owned elsewhere, and Dispose neither
            /// commits nor disposes it.
            /// </summary>
            private bool reusingTopTrans = false;

            public RibbonTransaction(Autodesk.AutoCAD.DatabaseServices.Transaction innerTrans, bool reusingTopTrans)
            {
                this.innerTrans = innerTrans;
                this.reusingTopTrans = reusingTopTrans;
            }
                                        
            // wrapper for Autodesk.AutoCAD.DatabaseServices.Transaction.GetObject, but doesn't require OpenMode every time.
            public Autodesk.AutoCAD.DatabaseServices.DBObject GetObject(Autodesk.AutoCAD.DatabaseServices.ObjectId id)
            {
                // Read-only default, which is the mode every check in this class needs. The
                // remaining overloads pass their arguments through to the matching
                // Transaction.GetObject overloads.
                return innerTrans.GetObject(id, OpenMode.ForRead);
            }

            public Autodesk.AutoCAD.DatabaseServices.DBObject GetObject(Autodesk.AutoCAD.DatabaseServices.ObjectId id, Autodesk.AutoCAD.DatabaseServices.OpenMode openMode)
            {
                return innerTrans.GetObject(id, openMode);
            }

            /// <summary>
            /// openErased lets the caller open an object that has been erased instead of getting an
            /// error for it.
            /// </summary>
            public Autodesk.AutoCAD.DatabaseServices.DBObject GetObject(Autodesk.AutoCAD.DatabaseServices.ObjectId id, Autodesk.AutoCAD.DatabaseServices.OpenMode openMode, bool openErased)
            {
                return innerTrans.GetObject(id, openMode, openErased);
            }

            /// <summary>
            /// forceOpenOnLockedLayer lets entities on locked layers be opened;
            /// ContainsOnlyReferenceEnts relies on this overload so that locked-layer objects still
            /// get checked.
            /// </summary>
            public Autodesk.AutoCAD.DatabaseServices.DBObject GetObject(Autodesk.AutoCAD.DatabaseServices.ObjectId id, Autodesk.AutoCAD.DatabaseServices.OpenMode openMode, bool openErased, bool forceOpenOnLockedLayer)
            {
                return innerTrans.GetObject(id, openMode, openErased, forceOpenOnLockedLayer);
            }

            public void Dispose()
            {
                Dispose(true);
                // Cleanup has already happened, so the finalizer is suppressed and Dispose(false)
                // will not run later for this object.
                GC.SuppressFinalize(this);
            }

            /// <summary>
            /// Standard dispose pattern: the transaction is touched only when disposing is true,
            /// meaning an explicit Dispose call. The finalizer path only clears fields, because
            /// other managed objects must not be used from a finalizer.
            /// </summary>
            protected void Dispose(bool disposing)
            {
                if (!disposed)
                {
                    if (disposing)
                    {
                        if (!reusingTopTrans && innerTrans != null)
                        {
                            // Commit comes before Dispose because disposing an AutoCAD transaction
                            // that has not been committed aborts it instead of ending it normally.
                            innerTrans.Commit();
                            innerTrans.Dispose();
                        }
                    }

                    // Cleared on both paths, so a finalized or disposed wrapper no longer holds
                    // the transaction.
                    innerTrans = null;
                    disposed = true;
                }
            }

            /// <summary>
            /// Safety net for a wrapper that was never disposed. It releases only the reference and
            /// does not commit.
            /// </summary>
            ~RibbonTransaction()
            {
                Dispose(false);
            }
        }

        #region Misc

        //Checks whether a document is open
        public static bool HasActiveDocument()
        {
            // MdiActiveDocument is null when no drawing is open, and every guard in this class
            // builds on that.
            return GetActiveDocument() != null;
        }

        //Checks whether a database is open
        public static bool HasActiveDatabase()
        {
            if (!HasActiveDocument())
                return false;
            // Checking the document first keeps GetActiveDatabase on its non-null path.
            return GetActiveDatabase() != null;
        }

        //Checks whether the editor is open
        public static bool HasActiveEditor()
        {
            if (!HasActiveDocument())
                return false;
            return GetActiveEditor() != null;
        }

        //Checks whether the transaction manager is atop the document
        public static bool HasTransactionManager()
        {
            // Every check that opens objects calls this first, because StartRibbonTransaction
            // dereferences the active database without testing it.
            if (!HasActiveDocument())
                return false;
            Database db = GetActiveDatabase();
            // Both the database and its TransactionManager must be present before a transaction
            // can be started.
            if (db == null || db.TransactionManager == null)
                return false;
            return true;
        }

        //Works similarly as the C# variant of CivilApplication.ActiveDocument
        public static Document GetActiveDocument()
        {
            // Returns null when no document is active, so every caller must test the result.
            return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
        }

        //Works similarly as the C# variant of CivilApplication.ActiveDocument.Database
        public static Database GetActiveDatabase()
        {
            if (GetActiveDocument() == null)
                return null;
            // MdiActiveDocument is read again here; the null test above covers the usual case
            // where the active document does not change between the two reads.
            return GetActiveDocument().Database;
        }

        //Works similarly as the C# variant of CivilApplication.ActiveDocument.Editor
        public static Editor GetActiveEditor()
        {
            if (GetActiveDocument() == null)
                return null;
            // Same double read as GetActiveDatabase; yields null when no document is active.
            return GetActiveDocument().Editor;
        }

        /// <summary>
        /// Starts an open-close transaction on the active database and hands ownership to the
        /// wrapper by passing false. A null database makes this throw, which is why callers check
        /// HasTransactionManager first.
        /// </summary>
        public static RibbonTransaction StartRibbonTransaction()
        {
            RibbonTransaction ribbonTrans = new RibbonTransaction(GetActiveDatabase().TransactionManager.StartOpenCloseTransaction(), false);
            return ribbonTrans;
        }

        #endregion

        #region Derived Class Checker

        //Checks whether a target class is derived from a specified base type.
        public static bool IsDerivedFrom<T>(Autodesk.AutoCAD.DatabaseServices.ObjectId dbId)
        {
            // Generic shorthand that passes typeof(T) to the Type overload.
            return IsDerivedFrom(dbId, typeof(T));
        }

        //Checks whether a target class is derived from a specified base type.
        public static bool IsDerivedFrom(Autodesk.AutoCAD.DatabaseServices.ObjectId dbId, System.Type baseType)
        {
            // Compares runtime classes taken from the ObjectId, so nothing is opened. For
            // LabelGroup, an object counts only if its class is not also derived from Label. This
            // keeps classes under both branches from answering to LabelGroup; they still answer to
            // Label.
            if (baseType == typeof(LabelGroup))
                return dbId.ObjectClass.IsDerivedFrom(Autodesk.AutoCAD.Runtime.RXObject.GetClass((baseType))) &&
                        !dbId.ObjectClass.IsDerivedFrom(Autodesk.AutoCAD.Runtime.RXObject.GetClass(typeof(Label)));
            else
                return dbId.ObjectClass.IsDerivedFrom(Autodesk.AutoCAD.Runtime.RXObject.GetClass((baseType)));
        }

        //Checks whether the target class is the same as the specified considering OR logic.
        public static bool ContainsOnlyWithDerivedClass(Autodesk.AutoCAD.Windows.Data.Selection selection, params System.Type[] baseTypes)
        {
            // Starts true only when both the selection and the type list are non-empty, so either
            // being empty yields false. Items with null ids are skipped and cannot make the result
            // false. Example: types {Alignment, Profile} with an alignment and a profile selected
            // gives true; adding a surface makes it false when the surface is reached.
            bool bResult = selection.Count > 0 && baseTypes.Length > 0;
            foreach (ICustomTypeDescriptor type in selection)
            {
                // The hard cast throws InvalidCastException if a selection entry does not
                // implement IDataItem.
                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
                if (id.IsNull == false)
                {
                    bool bIsOfDerivedType = false;
                    // OR logic: matching any one listed type or a subclass of it is enough for the
                    // item.
                    foreach (System.Type baseType in baseTypes)
                    {
                        if (IsDerivedFrom(id, baseType))
                        {
                            bIsOfDerivedType = true;
                            break;
                        }
                    }
                    if (!bIsOfDerivedType)
                    {
                        bResult = false;
                        break;
                    }
                }
            }
            return bResult;
        }

        //Checks whether the target class is the same as the specified type considering OR logic.
        public static bool ContainsOnlyWithoutDerivedClass(Autodesk.AutoCAD.Windows.Data.Selection selection, params System.Type[] types)
        {
            // Same shape as ContainsOnlyWithDerivedClass, but a class must equal one of the listed
            // types exactly. A subclass of a listed type makes the result false.
            bool bResult = selection.Count > 0 && types.Length > 0;
            foreach (ICustomTypeDescriptor type in selection)
            {
                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
                if (id.IsNull == false)
                {
                    bool match = false;
                    foreach (System.Type t in types)
                    {
                        // Exact runtime-class equality, with no hierarchy walk. Example: with
                        // types {Alignment}, an object whose class merely derives from Alignment
                        // fails here.
                        if (id.ObjectClass == Autodesk.AutoCAD.Runtime.RXObject.GetClass(t))
                        {
                            match = true;
                            break;
                        }
                    }
                    if (!match)
                    {
                        bResult = false;
                        break;
                    }
                }

            }
            return bResult;
        }

        //Checks whether the target class is the same as the specified considering OR logic.
        public static bool ContainsOnlyWithDerivedClassMgd(Autodesk.AutoCAD.Windows.Data.Selection selection, params System.Type[] baseTypes)
        {
            // Managed-type version: each object is opened and its .NET type is compared, instead
            // of its runtime class. Without a transaction manager the loop is skipped and the
            // starting value is returned unchanged.
            bool bResult = selection.Count > 0 && baseTypes.Length > 0;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
		                if (id.IsNull == false)
		                {
		                    Type objType = null;
		                    // Objects that do not open to a non-null DBObject are skipped, like
		                    // null ids.
		                    Autodesk.AutoCAD.DatabaseServices.DBObject obj = ribbonTrans.GetObject(id);
		                    if (obj != null)
		                    {
		                        objType = obj.GetType();
		
		                        bool bIsOfDerivedType = false;
		                        foreach (System.Type baseType in baseTypes)
		                        {
		                            // IsSubclassOf excludes the type itself, so the equality test
		                            // is needed to accept an object whose type is exactly
		                            // baseType.
		                            if (objType == baseType || objType.IsSubclassOf(baseType))
		                            {
		                                bIsOfDerivedType = true;
		                                break;
		                            }
		                        }
		                        if (!bIsOfDerivedType)
		                        {
		                            bResult = false;
		                            break;
		                        }
		                    }
		                }
		            }
	            }
            }
            return bResult;
        }

        //Checks whether the target class is the same as the specified considering OR logic.
        public static bool ContainsOnlyWithoutDerivedClassMgd(Autodesk.AutoCAD.Windows.Data.Selection selection, params System.Type[] types)
        {
            // Exact managed-type version. As in the derived variant, a missing transaction manager
            // leaves the starting value as the result.
            bool bResult = selection.Count > 0 && types.Length > 0;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
		                if (id.IsNull == false)
		                {
		                    Type objType = null;
		                    Autodesk.AutoCAD.DatabaseServices.DBObject obj = ribbonTrans.GetObject(id);
		                    if (obj != null)
		                    {
		                        objType = obj.GetType();
		
		                        bool bIsOfDerivedType = false;
		                        foreach (System.Type baseType in types)
		                        {
		                            // Only exact type equality counts, so an object of a subclass
		                            // of a listed type makes the result false.
		                            if (objType == baseType)
		                            {
		                                bIsOfDerivedType = true;
		                                break;
		                            }
		                        }
		                        if (!bIsOfDerivedType)
		                        {
		                            bResult = false;
		                            break;
		                        }
		                    }
		                }
		            }
	            }
            }
            return bResult;
        }

        #endregion

        #region Tab

        public static bool IsTabVisible(string strTabId)
        {
            // False unless the ribbon control exists and contains a tab with the given id.
            var bResult = false;
            var tabList = Autodesk.AutoCAD.Ribbon.RibbonServices.RibbonPaletteSet.RibbonControl;
            if (tabList != null)
            {
                // FindTab returns null when no tab with this id exists, which leaves the result
                // false.
                var civilTab = tabList.FindTab(strTabId);
                if (civilTab != null)
                {
                    // Reports the tab's own visibility flag.
                    bResult = civilTab.IsVisible;
                }
            }
            return bResult;
        }

        #endregion

        #region Misc

        //Checks whether Section Editor UI mode is active
        public static bool IsCorridorSectionEditorCommandActive()
        {
            bool bResult = false;
            // Both guards must pass before CivilApplication.ActiveDocument is read; with no
            // drawing open the mode counts as inactive.
            if (HasActiveDocument() && HasActiveDatabase())
            {
                bResult = CivilApplication.ActiveDocument.IsCorridorSectionViewActive;
            }
            return bResult;
        }

        /// <summary>
        /// Determines if the selection is a section editor corridor reference object
        /// </summary>
        /// <returns>true when the selected object is section editor corridor reference object</returns>
        public static bool IsSectionEditorCorridorReferenceObject()
        {
            // Returns the document flag directly, without the active-document guard that the
            // surrounding mode checks use.
            return CivilApplication.ActiveDocument.IsSectionEditorCorridorReferenceObject;
        }

        //Checks whether Drive UI mode is active
        public static bool IsDriveCommandActive()
        {
            bool bResult = false;
            if (HasActiveDocument() && HasActiveDatabase())
            {
                // Drive mode is reported by a flag on the active Civil document.
                bResult = CivilApplication.ActiveDocument.IsDriveActive;
            }
            return bResult;
        }

        //Checks whether Pressure Pipe plan layout mode is active
        public static bool IsPressurePlanLayoutModeActive()
        {
            bool bResult = false;
            if (HasActiveDocument() && HasActiveDatabase())
            {
                // The pressure-network extension decides plan layout mode for the active Civil
                // document.
                bResult = CivilDocumentPressurePipesExtension.IsPressurePlanLayoutActive(CivilApplication.ActiveDocument);
            }

            return bResult;
        }

        //Checks whether Pressure Pipe vertical alignment mode is active
        public static bool IsPressureProfileLayoutModeActive()
        {
            bool bResult = false;
            if (HasActiveDocument() && HasActiveDatabase())
            {
                // Profile layout mode is asked of the same extension.
                bResult = CivilDocumentPressurePipesExtension.IsPressureProfileLayoutActive(CivilApplication.ActiveDocument);
            }

            return bResult;
        }

        //Checks whether all of the selected objects are all in reference state
        public static bool ContainsOnlyReferenceEnts(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Starts true, so an empty selection or a missing transaction manager yields true.
            // Entries that are not IDataItem, have null ids, or do not open as Civil entities are
            // skipped rather than failing the check.
            bool bResult = true;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                IDataItem itemData = type as IDataItem;
		                if (itemData != null)
		                {
		                    Autodesk.AutoCAD.DatabaseServices.ObjectId id = itemData.ObjectId;
		                    if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                    {
		                        // Opened read-only, without erased objects, and with
		                        // forceOpenOnLockedLayer so entities on locked layers are still
		                        // checked.
		                        CivilArx.DatabaseServices.Entity ent = ribbonTrans.GetObject(id, OpenMode.ForRead, false, true) as CivilArx.DatabaseServices.Entity;
		                        if (ent != null)
		                        {
		                            // Pressure parts are judged by IsReferenceSubObject, and every
		                            // other Civil entity by IsReferenceObject. Example: a
		                            // referenced pressure pipe passes on the first flag; a local
		                            // alignment fails on the second.
		                            if (ent.GetRXClass().IsDerivedFrom(Autodesk.AutoCAD.Runtime.RXObject.GetClass(typeof(PressurePart))))
		                            {
		                                if (ent.IsReferenceSubObject)
		                                    continue;
		                                else
		                                {
		                                    bResult = false;
		                                    break;
		                                }
		                            }
		                            else if (!ent.IsReferenceObject)
		                            {
		                                bResult = false;
		                                break;
		                            }                                                   
		                        }
		                    }
		
		                }
		
		            }
	            }
            }
            return bResult;
        }

        //Checks whether all of the selected objects are the same specific type.
        private static bool IsSpecificAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection, AlignmentType alignType)
        {
            // Starts true, so an empty selection or a missing transaction manager gives true.
            // Objects that are not alignments are skipped. A null id falls through to the false
            // branch below, as does an alignment of another type. Example: a centerline alignment
            // and a profile checked for Centerline gives true.
            bool bResult = true;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
		                if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                {
		                    // The as-cast returns null for any non-alignment, and that null is
		                    // treated as a pass.
		                    Alignment align = ribbonTrans.GetObject(id, OpenMode.ForRead) as Alignment;
		                    if (align == null || align.AlignmentType == alignType)
		                    {
		                        continue;
		                    }
		                }
		                // Reached for a null id or an alignment of the wrong type; either one
		                // makes the whole selection fail.
		                bResult = false;
		                break;
		            }
	            }
            }
            return bResult;
        }

        //Checks whether all of the selected objects are all centerline object
        public static bool IsCenterLineAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Each of the five public alignment checks forwards to IsSpecificAlignment with one
            // AlignmentType, and shares its rules.
            return IsSpecificAlignment(selection, AlignmentType.Centerline);
        }

        //Checks whether all of the selected objects are all offset object
        public static bool IsOffsetAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            return IsSpecificAlignment(selection, AlignmentType.Offset);
        }

        //Checks whether all of the selected objects are all rail object
        public static bool IsRailAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            return IsSpecificAlignment(selection, AlignmentType.Rail);
        }

        //Checks whether all of the selected objects are all curbreturn object
        public static bool IsCurbReturnAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            return IsSpecificAlignment(selection, AlignmentType.CurbReturn);
        }

        //Checks whether all of the selected objects are all miscellaneous object
        public static bool IsMiscAlignment(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            return IsSpecificAlignment(selection, AlignmentType.Miscellaneous);
        }

        //Checks whether the subassemblies are generated from polyline
        public static bool IsFromPolyline(object subassembly)
        {
            // Takes a single data item and is false for non-IDataItem input, a missing transaction
            // manager, or an object that is not a subassembly.
            bool bResult = false;
            IDataItem itemData = subassembly as IDataItem;
            if (itemData != null && HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            Subassembly subasm = ribbonTrans.GetObject(itemData.ObjectId, OpenMode.ForRead) as Subassembly;
		            if (subasm != null)
		            {
		                // Any exception while reading the geometry generator leaves the result
		                // false instead of letting the ribbon check throw.
		                try
		                {
		                    bResult = (subasm.GeometryGenerator.GeometryGenerateMode == SubassemblyGeometryGenerateMode.PolylineBased);
		                }
		                catch (System.Exception)
		                {
		                    // do nothing
		                }
		            }
	            }
            }
            return bResult;
        }

        //Checks whether the subassemblies have parent assembly
        public static bool HasParentAssembly(object subassembly)
        {
            bool bResult = false;
            IDataItem itemData = subassembly as IDataItem;
            if (itemData != null && HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            Subassembly subasm = ribbonTrans.GetObject(itemData.ObjectId, OpenMode.ForRead) as Subassembly;
		            if (subasm != null)
		            {
		                // A subassembly counts as parented when its AssemblyId is not Null.
		                bResult = (subasm.AssemblyId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null);
		            }
	            }
            }
            return bResult;
        }

        //Checks whether the subassemblies belong to the same parent assembly or exists without parent assembly
        public static bool ContainsSubassembliesOfSameAssembly(Autodesk.AutoCAD.Windows.Data.Selection selection, bool mustSelectParentAssembly)
        {
            // assyId records the single assembly allowed in the selection; subasmAssyId records
            // the parent shared by the selected subassemblies. The method returns false early on a
            // second assembly, a subassembly without a parent, subassemblies with different
            // parents, or any other class.
            Autodesk.AutoCAD.DatabaseServices.ObjectId assyId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
            Autodesk.AutoCAD.DatabaseServices.ObjectId subasmAssyId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
		
		                if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                {
		                    // The class is checked from the ObjectId before anything is opened, so
		                    // assemblies are never opened.
		                    if (IsDerivedFrom<Assembly>(id))
		                    {
		                        if (assyId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                        {
		                            assyId = id;
		                        }
		                        else
		                        {
		                            // A second assembly in the selection fails the check
		                            // immediately.
		                            return false;
		                        }
		                    }
		                    else if (IsDerivedFrom<Subassembly>(id))
		                    {
		                        Subassembly subasm = ribbonTrans.GetObject(id, OpenMode.ForRead) as Subassembly;
		                        if (subasm != null)
		                        {
		                            // A subassembly without a parent assembly can never satisfy
		                            // either final rule.
		                            if (subasm.AssemblyId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                            {
		                                return false;
		                            }
		                            else if (subasmAssyId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                            {
		                                subasmAssyId = subasm.AssemblyId;
		                            }
		                            else if (subasmAssyId != subasm.AssemblyId)
		                            {
		                                return false;
		                            }
		                        }
		                    }
		                    else
		                    {
		                        return false;
		                    }
		                }
		            }
	            }
            }
            
			// If the transaction manager is missing, both ids stay Null and both branches return
			// false. Example: assembly A plus subassemblies s1 and s2 of A gives true when
			// mustSelectParentAssembly is true, and false when it is false because assyId is set.
			if(mustSelectParentAssembly)
			{		
				if(subasmAssyId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
					return (subasmAssyId == assyId);
				else
					return false;
			} else {
            	// Without the flag, at least one parented subassembly is required and no assembly
            	// may be selected.
            	return subasmAssyId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null && assyId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
			}
        }

        //Checks whether one MHV object and one MHL object are selected and the MHV has associated MHL object.
        public static bool IsMHLinthisMHV()
        {
            // Reads the editor's implied selection itself rather than taking a Selection, and is
            // false unless exactly two objects are picked.
            bool bResult = false;
            if (!HasActiveEditor())
                return bResult;
            // SelectImplied returns the pickfirst set; its status is not OK when nothing is
            // preselected.
            PromptSelectionResult selRes = GetActiveEditor().SelectImplied();
            if (selRes.Status == PromptStatus.OK)
            {
                Autodesk.AutoCAD.EditorInput.SelectionSet curSelSet = selRes.Value;
                if (curSelSet.Count != 2)
                {
                    bResult = false;
                }
                else if (HasTransactionManager())
                {
	                using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	                {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId idMHL = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
		                Autodesk.AutoCAD.DatabaseServices.ObjectId idMHV = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
		                // The view and the line may be picked in either order, so both orders are
		                // tried, and the ids are assigned by role.
		                if (IsDerivedFrom<MassHaulView>(curSelSet[0].ObjectId) && IsDerivedFrom<MassHaulLine>(curSelSet[1].ObjectId))
		                {
		                    idMHV = curSelSet[0].ObjectId;
		                    idMHL = curSelSet[1].ObjectId;
		                }
		                else if (IsDerivedFrom<MassHaulView>(curSelSet[1].ObjectId) && IsDerivedFrom<MassHaulLine>(curSelSet[0].ObjectId))
		                {
		                    idMHV = curSelSet[1].ObjectId;
		                    idMHL = curSelSet[0].ObjectId;
		                }
		
		                if (idMHL != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null && idMHV != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                {
		                    MassHaulView objMHV = ribbonTrans.GetObject(idMHV, OpenMode.ForRead) as MassHaulView;
		                    // Only the view is opened; its MassHaulLineId must be the selected
		                    // line's id.
		                    if (objMHV != null && objMHV.MassHaulLineId == idMHL)
		                    {
		                        bResult = true;
		                    }
		                }
	                }
                }
            }
            return bResult;
        }

        //Checks whether all of the selected objects belong to the same sample line group.
        public static bool IsSLinSLG(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Starts true, so an empty selection or a missing transaction manager gives true. Any
            // null id, or an object that is not a sample line, fails the check.
            bool bResult = true;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            Autodesk.AutoCAD.DatabaseServices.ObjectId sLGID = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
		                if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                {
		                    SampleLine objSL = ribbonTrans.GetObject(id, OpenMode.ForRead) as SampleLine;
		                    if (objSL != null)
		                    {
		                        if (sLGID == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
		                        {
		                            // The first sample line's GroupId becomes the reference; each
		                            // later one must match it. Example: lines from groups G1 and
		                            // G1 give true; G1 and G2 give false.
		                            sLGID = objSL.GroupId;
		                        }
		                        else if (sLGID != objSL.GroupId)
		                        {
		                            bResult = false;
		                            break;
		                        }
		                    }
		                    else
		                    {
		                        bResult = false;
		                        break;
		                    }
		                }
		                else
		                {
		                    bResult = false;
		                    break;
		                }
		            }
	            }
            }
            return bResult;
        }

        //Checks whether the selected object is survey point
        public static bool IsSurveyPoint(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Starts false, so at least one survey CogoPoint is needed. Objects that are not COGO
            // points are skipped. Example: a survey point plus a line gives true; a survey point
            // plus an ordinary point gives false.
            bool bResult = false;
            if (HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (ICustomTypeDescriptor type in selection)
		            {
		                IDataItem itemData = type as IDataItem;
		                if (itemData != null)
		                {
		                    CogoPoint pt = ribbonTrans.GetObject(itemData.ObjectId, OpenMode.ForRead) as CogoPoint;
		                    if (pt != null)
		                    {
		                        if (pt.IsSurveyPoint)
		                        {
		                            // Set on every survey point and not reset, so one match is
		                            // enough until a non-survey point breaks the loop.
		                            bResult = true;
		                        }
		                        else
		                        {
		                            bResult = false;
		                            break;
		                        }
		                    }
		                }
		            }
	            }
            }
            return bResult;
        }

        //Checks whether all of the selected objects are the same section type
        public static bool IsSameSectionType(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Same-type means HasMoreThanOneTypes found no runtime class that differs from the
            // first item's.
            return !HasMoreThanOneTypes(selection);
        }

        public static bool IsSectionInTheView()
        {
            // Starts true, so the result stays true when there is no active editor, or when two
            // objects are preselected but no transaction manager exists. An implied selection with
            // a status other than OK, or a count other than two, gives false.
            bool bResult = true;
            if(HasActiveEditor())
            {
                PromptSelectionResult selRes = GetActiveEditor().SelectImplied();
                if(selRes.Status == PromptStatus.OK) 
                {
                    Autodesk.AutoCAD.EditorInput.SelectionSet curSelSet = selRes.Value;
                    if(curSelSet.Count == 2)
                    {
                        if(HasTransactionManager())
                        {
	                        using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	                        {
		                        SectionView secView = null;
		                        CivilArx.DatabaseServices.Section sec = null;
		                        // Item 0 is tried as the section view first. If it is not one, the
		                        // roles are swapped, so the pick order does not matter.
		                        secView = ribbonTrans.GetObject(curSelSet[0].ObjectId, OpenMode.ForRead) as SectionView;
		                        if (secView != null)
		                        {
		                            sec = ribbonTrans.GetObject(curSelSet[1].ObjectId, OpenMode.ForRead) as CivilArx.DatabaseServices.Section;
		                        }
		                        else
		                        {
		                            secView = ribbonTrans.GetObject(curSelSet[1].ObjectId, OpenMode.ForRead) as SectionView;
		                            sec = ribbonTrans.GetObject(curSelSet[0].ObjectId, OpenMode.ForRead) as CivilArx.DatabaseServices.Section;
		                        }
		
		                        if (secView != null && sec != null)
		                        {
		                            // A section belongs to the view when the view's ParentEntityId
		                            // equals the section's SampleLineId.
		                            if (secView.ParentEntityId == sec.SampleLineId)
		                                bResult = true;
		                            else
		                                bResult = false;
		                        }
		                        else
		                        {
		                            bResult = false;
		                        }
	                        }
                        }
                    }
                    else
                    {
                        bResult = false;
                    }
                }
                else
                {
                    bResult = false;
                }
            }
            return bResult;
        }

        //Checks more than one types
        public static bool HasMoreThanOneTypes(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Compares each item's runtime class with the first item's. An empty or one-item
            // selection gives false, as does a first item that is not IDataItem; later
            // non-IDataItem items are skipped.
            bool bResult = false;
            if (selection.Count > 1)
            {
                IDataItem itemData1 = selection[0] as IDataItem;
                if (itemData1 != null)
                {
                    RXObject rxType = itemData1.ObjectId.ObjectClass;
                    for (int i = 1; i < selection.Count; i++)
                    {
                        IDataItem itemData = selection[i] as IDataItem;
                        if (itemData != null)
                        {
                            // The first differing class is enough to report mixed types.
                            if (rxType != itemData.ObjectId.ObjectClass)
                            {
                                bResult = true;
                                break;
                            }
                        }
                    }
                }
            }
            return bResult;
        }

        public static bool ContainsOnlyProfileProjectionEnts()
        {
            // Reads the implied selection and requires every picked object to pass; nothing
            // picked, or no editor, gives false.
            bool bResult = false;
            if (!HasActiveEditor())
                return bResult;
            PromptSelectionResult selRes = GetActiveEditor().SelectImplied();
            if (selRes.Status == PromptStatus.OK)
            {
                foreach (SelectedObject obj in selRes.Value)
                {
                    // The graphics-system marker is passed along with the id, so the decision can
                    // depend on which part of the entity was picked.
                    if (ProjectionUtil.IsProfileProjectionObject(obj.ObjectId, obj.GraphicsSystemMarkerPtr))
                        bResult = true;
                    else
                    {
                        bResult = false;
                        break;
                    }
                }
            }

            return bResult;
        }

        public static bool ContainsOnlySectionProjectionEnts()
        {
            // Same all-must-pass pattern as the profile version, using the section projection
            // test.
            bool bResult = false;
            if (!HasActiveEditor())
                return bResult;
            PromptSelectionResult selRes = GetActiveEditor().SelectImplied();
            if (selRes.Status == PromptStatus.OK)
            {
                foreach (SelectedObject obj in selRes.Value)
                {
                    if (ProjectionUtil.IsSectionProjectionObject(obj.ObjectId, obj.GraphicsSystemMarkerPtr))
                        bResult = true;
                    else
                    {
                        bResult = false;
                        break;
                    }
                }
            }

            return bResult;
        }

        /// <summary>
        /// Maps an item to its view frame group: a group maps to itself, a view frame or match line
        /// to its GroupId, and anything else to Null. The hard cast throws when the item is not
        /// IDataItem.
        /// </summary>
        private static Autodesk.AutoCAD.DatabaseServices.ObjectId GetPlanProdVFGId(object obj)
        {
            Autodesk.AutoCAD.DatabaseServices.ObjectId idVFG = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
            IDataItem itemData = (IDataItem)obj;
            if (itemData.ObjectId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
            {
                if (IsDerivedFrom<ViewFrameGroup>(itemData.ObjectId))
                {
                    idVFG = itemData.ObjectId;
                }
                else if (HasTransactionManager())
                {
	                using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	                {
		                if (IsDerivedFrom<ViewFrame>(itemData.ObjectId))
		                {
		                    ViewFrame vf = ribbonTrans.GetObject(itemData.ObjectId, OpenMode.ForRead) as ViewFrame;
		                    if (vf != null)
		                    {
		                        idVFG = vf.GroupId;
		                    }
		                }
		                else if (IsDerivedFrom<MatchLine>(itemData.ObjectId))
		                {
		                    MatchLine ml = ribbonTrans.GetObject(itemData.ObjectId, OpenMode.ForRead) as MatchLine;
		                    if (ml != null)
		                    {
		                        idVFG = ml.GroupId;
		                    }
		                }
	                }
                }
            }
            return idVFG;
        }

        public static bool IsInSameVFG(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // The first pass counts selected view frame groups; two or more fails the check, since
            // they cannot be the same group.
            bool bResult = true;
            int count = 0;
            foreach (ICustomTypeDescriptor type in selection)
            {
                Autodesk.AutoCAD.DatabaseServices.ObjectId id = ((Autodesk.AutoCAD.Windows.Data.IDataItem)type).ObjectId;
                if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null && IsDerivedFrom<ViewFrameGroup>(id))
                {
                    count++;
                    if (count >= 2)
                    {
                        bResult = false;
                        break;
                    }
                }
            }
            // The second pass compares each item's group with the first item's, ignoring items
            // that map to Null. An empty selection gives true. If the first item maps to Null, any
            // later item with a group differs from it and fails the check.
            if (count < 2 && selection.Count > 0)
            {
                Autodesk.AutoCAD.DatabaseServices.ObjectId firstId = GetPlanProdVFGId(selection[0]);
                foreach (ICustomTypeDescriptor curType in selection)
                {
                    Autodesk.AutoCAD.DatabaseServices.ObjectId curId = GetPlanProdVFGId(curType);
                    if (curId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null && curId != firstId)
                    {
                        bResult = false;
                        break;
                    }
                }
            }

            return bResult;
        }

        /// <summary>
        /// belong to how many intersections
        /// </summary>
        /// <returns></returns>
        public static int NumBelongsToIX(object obj)
        {
            // Count of intersections the object belongs to. Curb-return alignments and profiles
            // give 0 or 1, offset ones use the helper's count, and corridors report their own
            // count. A null id, another class, or a missing transaction manager gives 0.
            int bResult = 0;
            IDataItem itemData = (IDataItem)obj;
            Autodesk.AutoCAD.DatabaseServices.ObjectId objId = itemData.ObjectId;
            if (!objId.IsNull && HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            if (IsDerivedFrom<Alignment>(objId))
		            {
		                Alignment align = ribbonTrans.GetObject(objId, OpenMode.ForRead) as Alignment;
		                if (align != null)
		                {
		                    if (align.AlignmentType == AlignmentType.CurbReturn)
		                    {
		                        // A curb return can belong to at most one intersection, so a
		                        // positive test yields exactly 1.
		                        if (IntersectionUtil.IsIXCRAlignment(align))
		                        {
		                            bResult = 1;
		                        }
		                    }
		                    else if (align.AlignmentType == AlignmentType.Offset)
		                    {
		                        bResult = IntersectionUtil.NumOffsetBelongsToIX(align);
		                    }
		                    else
		                    {
		                        bResult = 0;
		                    }
		                }
		            }
		            else if (IsDerivedFrom<Profile>(objId))
		            {
		                Profile prof = ribbonTrans.GetObject(objId, OpenMode.ForRead) as Profile;
		                if (prof != null)
		                {
		                    if (prof.ProfileType == ProfileType.CurbReturn)
		                    {
		                        if (IntersectionUtil.IsIXCRProfile(prof))
		                        {
		                            bResult = 1;
		                        }
		                    }
		                    else if (prof.ProfileType == ProfileType.Offset)
		                    {
		                        // Offset profiles use the same counting helper as offset
		                        // alignments, through its profile overload.
		                        bResult = IntersectionUtil.NumOffsetBelongsToIX(prof);
		                    }
		                    else
		                    {
		                        bResult = 0;
		                    }
		                }
		            }
		            else if (IsDerivedFrom<Corridor>(objId))
		            {
		                Corridor corridor = ribbonTrans.GetObject(objId, OpenMode.ForRead) as Corridor;
		                if (corridor != null)
		                {
		                    bResult = IntersectionUtil.NumIXsInCorridor(corridor);
		                }
		            }
	            }
            }
            return bResult;
        }

        /// <summary>
        /// belong to only one intersection.
        /// </summary>
        /// <returns></returns>
        public static bool BelongsToOnlyOneIX(object obj)
        {
            // Exactly one; a count of zero or more than one gives false.
            return NumBelongsToIX(obj) == 1;
        }

        /// <summary>
        /// belong to more than one intersection.
        /// </summary>
        /// <returns></returns>
        public static bool BelongsToMoreThanOneIX(object obj)
        {
            // More than one; a count of zero or one gives false.
            return NumBelongsToIX(obj) > 1;
        }

        // can find common network
        private static bool HasCommonNetwork(Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection objs, Autodesk.AutoCAD.DatabaseServices.ObjectId idNetwork)
        {
            // True when every object belongs to idNetwork. Pipe parts are checked directly,
            // profile-view parts through their model part, and interferences when either of their
            // two networks matches; other classes are skipped. A Null idNetwork or a missing
            // transaction manager yields true without checking.
            bool bResult = true;
            if (!idNetwork.IsNull && HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach(Autodesk.AutoCAD.DatabaseServices.ObjectId obj in objs)
		            {
		                if (IsDerivedFrom<Part>(obj))
		                {
		                    Part part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as Part;
		                    if (part != null && part.NetworkId == idNetwork)
		                    {
		                        continue;
		                    }
		                }
		                else if (IsDerivedFrom<ProfileViewPart>(obj))
		                {
		                    ProfileViewPart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPart;
		                    // A profile-view part that does not open is skipped rather than
		                    // failing the check.
		                    if (viewpart == null)
		                    {
		                        continue;
		                    }
		                    Part part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as Part;
		                    if (part != null && part.NetworkId == idNetwork)
		                    {
		                        continue;
		                    }
		                }
		                else if (IsDerivedFrom<Interference>(obj))
		                {
		                    Interference ixob = ribbonTrans.GetObject(obj, OpenMode.ForRead) as Interference;
		                    if (ixob != null && (ixob.Network1Id == idNetwork || ixob.Network2Id == idNetwork))
		                    {
		                        continue;
		                    }
		                }
		                else
		                {
		                    continue;
		                }
		                // Reached when a matching class was opened but does not belong to
		                // idNetwork, or did not open as the expected type.
		                bResult = false;
		                break;   
		            }	
	            }
            }
            return bResult;
        }

        /// <summary>
        /// Returns Null for an empty collection, a missing transaction manager, or a first object
        /// of an unrelated class. A single object gives its network directly. With several objects,
        /// the candidate network comes from the first object and must pass HasCommonNetwork for all
        /// of them.
        /// </summary>
        public static Autodesk.AutoCAD.DatabaseServices.ObjectId FindCommonNetwork(Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection objs)
        {
            Autodesk.AutoCAD.DatabaseServices.ObjectId networkId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
            
            if (objs.Count == 1)
            {
	            if (HasTransactionManager())
	            {
		            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
		            {
			            Autodesk.AutoCAD.DatabaseServices.ObjectId obj = objs[0];
			            if (IsDerivedFrom<Part>(obj))
			            {
			                Part part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as Part;
			                if (part != null)
			                {
			                    networkId = part.NetworkId;
			                }
			            }
			            else if (IsDerivedFrom<ProfileViewPart>(obj))
			            {
			                ProfileViewPart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPart;
			                if (viewpart != null)
			                {
			                    Part part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as Part;
			                    if (part != null)
			                    {
			                        networkId = part.NetworkId;
			                    }
			                }
			            }
			            else if (IsDerivedFrom<Interference>(obj))
			            {
			                // For a lone interference, the interference's own id is returned, not
			                // one of its network ids.
			                networkId = obj;
			            }
		            }
	            }
            }
            else if (objs.Count > 1)
            {
	            if (HasTransactionManager())
	            {
		            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId obj = objs[0];
		                if (IsDerivedFrom<Part>(obj))
		                {
		                    Part part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as Part;
		                    if (HasCommonNetwork(objs, part.NetworkId))
		                        networkId = part.NetworkId;
		                }
		                else if (IsDerivedFrom<ProfileViewPart>(obj))
		                {
		                    ProfileViewPart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPart;
		                    if (viewpart != null)
		                    {
		                        Part part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as Part;
		                        if (part != null && HasCommonNetwork(objs, part.NetworkId))
		                            networkId = part.NetworkId;
		                    }
		                }
		                else if (IsDerivedFrom<Interference>(obj))
		                {
		                    Interference ixob = ribbonTrans.GetObject(obj, OpenMode.ForRead) as Interference;
		                    if (ixob != null)
		                    {
		                        // An interference's first network is tried before its second.
		                        // Example: an interference between N1 and N2 plus parts from N2
		                        // fails on N1 and returns N2.
		                        if (HasCommonNetwork(objs, ixob.Network1Id))
		                            networkId = ixob.Network1Id;
		                        else if (HasCommonNetwork(objs, ixob.Network2Id))
		                            networkId = ixob.Network2Id;
		                    }
		                }
		            }
	            }
            }

            return networkId;
        }

        private static Autodesk.AutoCAD.DatabaseServices.ObjectId FindCommonNetwork(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Copies the selected ids into a collection so the collection overload can be reused.
            // The hard cast throws for entries that are not IDataItem.
            Autodesk.AutoCAD.DatabaseServices.ObjectId[] objs = new Autodesk.AutoCAD.DatabaseServices.ObjectId[selection.Count];
            for (int i = 0; i < selection.Count; i++)
            {
                objs[i] = ((IDataItem)selection[i]).ObjectId;
            }
            
            return FindCommonNetwork(new Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection(objs));
        }


        public static bool IsInSameNetwork(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            bool bResult = true;
            // Any non-null id counts as a common network, including the interference id returned
            // for a single selected interference.
            Autodesk.AutoCAD.DatabaseServices.ObjectId foundId = FindCommonNetwork(selection);
            if (foundId.IsNull)
            {
                bResult = false;
            }
            return bResult;
        }

        public static bool IsInSameView(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Each non-null item is mapped to a target: a graph maps to itself, a label to its
            // FeatureId. All targets must be equal. Items of other classes leave the target Null
            // and fail the check; an empty selection gives true.
            bool bResult = true;
            Autodesk.AutoCAD.DatabaseServices.ObjectId curId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
            foreach(ICustomTypeDescriptor type in selection)
            {
                Autodesk.AutoCAD.DatabaseServices.ObjectId foundId = ((IDataItem)type).ObjectId;
                if (foundId != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
                {
                    Autodesk.AutoCAD.DatabaseServices.ObjectId targetId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
                    if (IsDerivedFrom<Graph>(foundId))
                    {
                        targetId = foundId;
                    }
                    else if (IsDerivedFrom<LabelGroup>(foundId) || IsDerivedFrom<Label>(foundId))
                    {
                        if (HasTransactionManager())
                        {
	                        // A separate transaction is started for each label item, inside the
	                        // loop.
	                        using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	                        {
		                        LabelBase label = ribbonTrans.GetObject(foundId, OpenMode.ForRead) as LabelBase;
		                        if (label != null)
		                        {
		                            targetId = label.FeatureId;
		                        }
		                        else
		                        {
		                            bResult = false;
		                            break;
		                        }
	                        }
                        }
                    }

                    // Covers unrelated classes, and labels left unread because the transaction
                    // manager was missing.
                    if (targetId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
                    {
                        bResult = false;
                        break;
                    }

                    // The first target becomes the reference. Example: two labels on graph G and G
                    // itself gives true; labels on two different graphs gives false.
                    if (curId == Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
                        curId = targetId;
                    else if (curId != targetId)
                    {
                        bResult = false;
                        break;
                    }
                }
            }
            return bResult;
        }

        /// <summary>
        /// Contains labels only.
        /// </summary>
        /// <param name="selection"></param>
        /// <returns></returns>
        public static bool ContainsOnlyLabels(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Starts true, so an empty selection passes. The foreach casts each entry to IDataItem
            // and throws InvalidCastException for any other entry type. A null id, or any class
            // other than a label or label group, fails the check.
            bool bResult = true;
            foreach (IDataItem itemData in selection)
            {
                Autodesk.AutoCAD.DatabaseServices.ObjectId id = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;
                try
                {
                    id = itemData.ObjectId;
                }
                catch (System.InvalidOperationException) // could not get ObjectId if the IDataItem is PropertyStripItem.
                {
                    bResult = false;
                    break;
                }
                
                if (id != Autodesk.AutoCAD.DatabaseServices.ObjectId.Null)
                {
                    // Either class test is enough; Label-derived classes are excluded from the
                    // LabelGroup test and caught by the Label test.
                    if (IsDerivedFrom<Label>(id) || IsDerivedFrom<LabelGroup>(id))
                    {
                        // expected
                    }
                    else
                    {
                        bResult = false;
                        break;
                    }
                }
                else
                {
                    bResult = false;
                    break;
                }
            }

            return bResult;
        }

        /// <summary>
        /// check the target object is PointCloud(Not TinTopo).
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public static bool IsC3DPointCloud(object obj)
        {
            // The hard cast throws for input that is not IDataItem. Only an exact match on the
            // Civil PointCloud runtime class goes on to the utility, which then decides.
            bool bResult = false;
            IDataItem itemData = (IDataItem)obj;
            Autodesk.AutoCAD.DatabaseServices.ObjectId objId = itemData.ObjectId;
            if (objId.ObjectClass == Autodesk.AutoCAD.Runtime.RXObject.GetClass(typeof(CivilArx.DatabaseServices.PointCloud)))
            {
                bResult = PointCloudUtility.IsCivilPointCloud(objId);
            }
            return bResult;
        }

        // can find common Pressure Network
        private static bool HasCommonPressureNetwork(Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection objs, Autodesk.AutoCAD.DatabaseServices.ObjectId idNetwork)
        {
            // Like HasCommonNetwork, but for pressure networks, and stricter: an object that is
            // neither a pressure part nor a profile-view pressure part fails instead of being
            // skipped. A Null idNetwork or a missing transaction manager gives true.
            bool bResult = true;
            if (!idNetwork.IsNull && HasTransactionManager())
            {
	            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
	            {
		            foreach (Autodesk.AutoCAD.DatabaseServices.ObjectId obj in objs)
		            {
		                if (IsDerivedFrom<PressurePart>(obj))
		                {
		                    PressurePart part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as PressurePart;
		                    if (part != null && part.NetworkId == idNetwork)
		                    {
		                        continue;
		                    }
		                }
		                else if (IsDerivedFrom<ProfileViewPressurePart>(obj))
		                {
		                    ProfileViewPressurePart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPressurePart;
		                    if (viewpart != null)
		                    {
		                        // A profile-view pressure part is judged by the network of its
		                        // model part.
		                        PressurePart part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as PressurePart;
		                        if (part != null && part.NetworkId == idNetwork)
		                        {
		                            continue;
		                        }
		                    }
		                }
		
		                bResult = false;
		                break;
		            }
	            }
            }
            return bResult;
        }

        /// <summary>
        /// Same approach as FindCommonNetwork: a single object gives its network, and several
        /// objects take the first object's network as the candidate and verify it. Interferences
        /// are not handled, so they give Null.
        /// </summary>
        public static Autodesk.AutoCAD.DatabaseServices.ObjectId FindCommonPressureNetwork(Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection objs)
        {
            Autodesk.AutoCAD.DatabaseServices.ObjectId networkId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null;

            if (objs.Count == 1)
            {
	            if (HasTransactionManager())
	            {
		            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
		            {
			            Autodesk.AutoCAD.DatabaseServices.ObjectId obj = objs[0];
			            if (IsDerivedFrom<PressurePart>(obj))
			            {
			                PressurePart part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as PressurePart;
			                if (part != null)
			                {
			                    networkId = part.NetworkId;
			                }
			            }
			            else if (IsDerivedFrom<ProfileViewPressurePart>(obj))
			            {
			                ProfileViewPressurePart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPressurePart;
			                if (viewpart != null)
			                {
			                    PressurePart part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as PressurePart;
			                    if (part != null)
			                    {
			                        networkId = part.NetworkId;
			                    }
			                }
			            }
		            }
	            }
            }
            else if (objs.Count > 1)
            {
	            if (HasTransactionManager())
	            {
		            using (RibbonTransaction ribbonTrans = StartRibbonTransaction())
		            {
		                Autodesk.AutoCAD.DatabaseServices.ObjectId obj = objs[0];
		                if (IsDerivedFrom<PressurePart>(obj))
		                {
		                    PressurePart part = ribbonTrans.GetObject(obj, OpenMode.ForRead) as PressurePart;
		                    if (HasCommonPressureNetwork(objs, part.NetworkId))
		                        networkId = part.NetworkId;
		                }
		                else if (IsDerivedFrom<ProfileViewPressurePart>(obj))
		                {
		                    ProfileViewPressurePart viewpart = ribbonTrans.GetObject(obj, OpenMode.ForRead) as ProfileViewPressurePart;
		                    if (viewpart != null)
		                    {
		                        PressurePart part = ribbonTrans.GetObject(viewpart.ModelPartId, OpenMode.ForRead) as PressurePart;
		                        if (part != null && HasCommonPressureNetwork(objs, part.NetworkId))
		                            networkId = part.NetworkId;
		                    }
		                }
		            }
	            }
            }

            return networkId;
        }

        private static Autodesk.AutoCAD.DatabaseServices.ObjectId FindCommonPressureNetwork(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // Copies ids as in the pipe-network version, with the same hard cast on each entry.
            Autodesk.AutoCAD.DatabaseServices.ObjectId[] objs = new Autodesk.AutoCAD.DatabaseServices.ObjectId[selection.Count];
            for (int i = 0; i < selection.Count; i++)
            {
                objs[i] = ((IDataItem)selection[i]).ObjectId;
            }

            return FindCommonPressureNetwork(new Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection(objs));
        }

        public static bool IsInSamePressureNetwork(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            bool bResult = true;
            // True exactly when a non-null common pressure network was found.
            Autodesk.AutoCAD.DatabaseServices.ObjectId foundId = FindCommonPressureNetwork(selection);
            if (foundId.IsNull)
            {
                bResult = false;
            }
            return bResult;
        }
        #endregion

        #region Vehicle Tracking
        /// <overloads> <summary>Check if the object is a roundabout.</summary>
        /// <remarks>Even if only roundabout members are selected, they are not recognized as roundabout. 
        //  Need to send one of them to this function to recognize as roundabout
        /// </remarks>
        /// </overloads>
        public static bool IsRoundabout(Autodesk.AutoCAD.Windows.Data.Selection selection)
        {
            // An empty selection is not a roundabout.
            if (selection.Count < 1) return false;
            else
            {
                // Uses the working database with a regular transaction rather than a
                // RibbonTransaction, and does not commit it. Disposing it aborts the transaction,
                // which loses nothing because objects are only read.
                Database db = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase;
                using (Transaction tr = db.TransactionManager.StartTransaction())
                {
                    foreach (IDataItem itemData in selection)
                    {
                        Autodesk.AutoCAD.DatabaseServices.DBObject obj = tr.GetObject(itemData.ObjectId, OpenMode.ForRead);
                        // Compares DXF names of the object's runtime class and of its immediate
                        // parent class with one fixed name. Either match accepts the object.
                        string rxClassDXF = obj.GetRXClass().DxfName;
                        string parentClassDXF = obj.GetRXClass().MyParent.DxfName;
                        if (rxClassDXF != "VehicleTrackingJunction" && parentClassDXF != "VehicleTrackingJunction")
                        {
                            return false;
                        }
                    }
                }
                // Reached only when every selected object passed the class test.
                return true;
            }
        }
        #endregion
    }
}
