/*
 * Highlights print-layout elements together with their linked viewport, or viewports together with
 * their linked elements, as the cursor rolls over them in paper space. A single instance, obtained
 * through GetInstance, registers a viewport highlight overrule and follows document activation.
 * ActivateEditorReactor hooks the active editor's Rollover and the database's ObjectErased events,
 * and DeactivateEditorReactor clears any highlight and unhooks them. On each rollover,
 * ProcessHighlightedObject classifies the first picked object, RemoveHighlight undoes the previous
 * highlight and AddHighlight applies the new one. m_highlightedObjectID and m_HLObjecttype record
 * the current highlight so it can be undone with the matching calls.
 */
using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight
{
    class RolloverHighlighter
    {
        private static RolloverHighlighter m_RolloverHigher;
        /// <summary>
        /// Prevents hooking the same editor and database twice; set by ActivateEditorReactor and
        /// cleared by DeactivateEditorReactor.
        /// </summary>
        private bool m_bEventActivated = false;
        /// <summary>
        /// Editor and database that the handlers are attached to, kept so that
        /// DeactivateEditorReactor unhooks the same objects after another document has become
        /// active.
        /// </summary>
        Editor m_editor;
        Database m_database;
        private AcMapVPHighlightOverrule m_vpHighlightOverrule = new AcMapVPHighlightOverrule();
        /// <summary>
        /// Object whose highlight is currently shown, or Null when nothing is highlighted;
        /// ProcessHighlightedObject ignores a rollover onto this same id.
        /// </summary>
        private ObjectId m_highlightedObjectID = ObjectId.Null;
        /// <summary>
        /// Kind of highlight recorded for m_highlightedObjectID; it decides which calls
        /// AddHighlight and RemoveHighlight make and must be set before AddHighlight runs.
        /// </summary>
        private HighLightObjectType m_HLObjecttype;

        public static RolloverHighlighter GetInstance()
        {
            if (m_RolloverHigher == null)
            {
                m_RolloverHigher = new RolloverHighlighter();
            }
            return m_RolloverHigher;
        }

        /// <summary>
        /// Private so that only GetInstance creates the object; the static document handlers reach
        /// the instance through GetInstance. Destroying a document goes to the deactivate handler,
        /// so its editor and database are unhooked before it is destroyed.
        /// </summary>
        private RolloverHighlighter()
        {
            //Can't add/remove only when Map UI has Focus
            Application.DocumentManager.DocumentActivated +=
                new DocumentCollectionEventHandler(DocumentManager_DocumentActivated);
            Application.DocumentManager.DocumentToBeDeactivated +=
                new DocumentCollectionEventHandler(DocumentManager_DocumentToBeDeactivated);
            Application.DocumentManager.DocumentToBeDestroyed +=
                new DocumentCollectionEventHandler(DocumentManager_DocumentToBeDeactivated);

            //Add Viewport OverRule to highlight Sheet
            Overrule.AddOverrule(RXObject.GetClass(typeof(Viewport)),
                m_vpHighlightOverrule, true);           
        }            

        #region public methods
        public void ActivateEditorReactor()
        {
            // All conditions must hold: no hooks already in place and an active document with an
            // editor. Otherwise the call does nothing.
            if (m_bEventActivated ==false && 
                Application.DocumentManager.MdiActiveDocument != null && 
                Application.DocumentManager.Count > 0 &&
                Application.DocumentManager.MdiActiveDocument.Editor != null )
            {
                m_editor = Application.DocumentManager.MdiActiveDocument.Editor;

                // listen for rollover
                m_editor.Rollover += callback_Rollover;

                // listen for Object Erased
                m_database = Application.DocumentManager.MdiActiveDocument.Database;
                m_database.ObjectErased += Database_ObjectErased;

                m_bEventActivated = true;
            }
        }            

        public void DeactivateEditorReactor() 
        {
            if (m_bEventActivated == true)
            {
                // Removed while m_editor is still set, because RemoveHighlight raises its event
                // with m_editor.Document.
                RemoveHighlight();

                m_editor.Rollover -= callback_Rollover;

                m_database.ObjectErased -= Database_ObjectErased;
                m_bEventActivated = false;
            }
        }
        #endregion

        #region private methods
        /// <summary>
        /// North arrows, scale bars and legend blocks become layout element highlights. Any other
        /// object is mapped to its viewport through Utils.GetViewportObjectId and becomes a
        /// viewport highlight. MapGuide exceptions end the attempt here instead of reaching the
        /// rollover handler.
        /// </summary>
        private void ProcessHighlightedObject(ObjectId id)
        {
            // Rolling over the object that is already highlighted does nothing, so repeated
            // rollover events don't undo and redo the same highlight.
            if (id.IsNull == true || id == m_highlightedObjectID)
            {
                return;
            }

            // The previous highlight is undone before any new one, even when the new object turns
            // out not to qualify.
            RemoveHighlight();
            if (id.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(BlockReference))))
            {
                if (AcMapNorthArrow.IsNorthArrow(id) || AcMapScaleBar.IsScaleBar(id))
                {
                    try
                    {
                        m_HLObjecttype = HighLightObjectType.LayoutElementType;
                        AddHighlight(id);
                    }
                    catch (OSGeo.MapGuide.MgException)
                    {
                        ;
                    }
                }
                else
                {
                    try
                    {// Highlight legend since it is a block
                        AcMapLegend legend = AcMapLegend.GetInstance(id);
                        if (legend != null)
                        {
                            // A legend block gets its own entity highlight, which north arrows and
                            // scale bars do not.
                            HighlightObject(id,true);
                            m_HLObjecttype = HighLightObjectType.LayoutElementType;
                            AddHighlight(id);
                        }
                    }
                    catch (OSGeo.MapGuide.MgException)
                    {
                        ;
                    }
                }
            }
            else
            {
                // Null means the object belongs to no viewport, and nothing is highlighted.
                ObjectId vp_id = Utils.GetViewportObjectId(id);
                if (vp_id.IsNull == true)
                {
                    return;
                }
                try
                {
                    // if the clipping boundary hasn't been highlighted and the 
                    // object isn't already selected, highlight the boundary
                    if ((vp_id != id) && (!m_vpHighlightOverrule.ObjectHighlighted(vp_id)) && !Utils.ObjectSelected(id))
                    {
                        // Only a separate boundary object is lit here; when the object is the
                        // viewport itself, vp_id equals id and this step is skipped.
                        HighlightObject(vp_id, true);
                    }
                    m_HLObjecttype = HighLightObjectType.ViewportType;
                    // The viewport, not the rolled-over boundary, is recorded, so a later rollover
                    // on the viewport id itself counts as already highlighted.
                    AddHighlight(vp_id);
                }
                catch (OSGeo.MapGuide.MgException)
                {
                    ;
                }
            
            }
        }

        /// <summary>
        /// Records objId and applies the linked highlight for m_HLObjecttype. For a layout element,
        /// the overrule is told to highlight clipping objects, ElementHighlighted is raised and the
        /// linked viewport is lit. For a viewport, that overrule flag is cleared and the linked
        /// elements are lit.
        /// </summary>
        private void AddHighlight(ObjectId objId)
        {
            if (objId.IsNull == true)
            {
                return;
            }

            m_highlightedObjectID = objId;
            if (HighLightObjectType.LayoutElementType == m_HLObjecttype )
            {               
                m_vpHighlightOverrule.HighlightClippingObject = true;                
                OnElementHighlighted(new LayoutElementHighlightedEventArgs(m_editor.Document, objId, true));
                AcMapPrintLayout.HighlightLinkedViewport(m_highlightedObjectID);
            }
            else if (HighLightObjectType.ViewportType == m_HLObjecttype)
            {                
                m_vpHighlightOverrule.HighlightClippingObject = false;                
                AcMapPrintLayout.HighlightLinkedElements(m_highlightedObjectID);
            }
        }

        /// <summary>
        /// Undoes the recorded highlight with the counterparts of the AddHighlight calls for its
        /// type, raising ElementUnhighlighted for layout elements.
        /// </summary>
        private void RemoveHighlight()
        {
            if (m_highlightedObjectID.IsNull == true )
            {
                return;
            }
            try
            {
                if (HighLightObjectType.LayoutElementType == m_HLObjecttype)
                {
                    OnElementUnhighlighted(new LayoutElementHighlightedEventArgs(m_editor.Document, m_highlightedObjectID, false));
                    HighlightObject(m_highlightedObjectID, false);
                    AcMapPrintLayout.UnhighlightLinkedViewport(m_highlightedObjectID);
                }
                else if (HighLightObjectType.ViewportType == m_HLObjecttype)
                {
                    HighlightObject(m_highlightedObjectID, false);
                    AcMapPrintLayout.UnhighlightLinkedElements(m_highlightedObjectID);
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                // Reset in finally so that even a failed unhighlight clears the record; otherwise
                // ProcessHighlightedObject would keep skipping that id.
                m_highlightedObjectID = ObjectId.Null; // reset
            }
        }

        /// <summary>
        /// Turns the entity's own highlight on or off. Selected objects are left alone so their
        /// selection highlight is unchanged, and erased objects are skipped.
        /// </summary>
        private void HighlightObject(ObjectId objectId, bool bShow = true)
        {
            if (Utils.ObjectSelected(objectId) || objectId.IsErased)
            {
                return;
            }

            // An open-close transaction opens the entity for read, and the highlight is applied to
            // it in that mode.
            using (Transaction tr = objectId.Database.TransactionManager.StartOpenCloseTransaction())
            {
                // Open the object again with ForRead
                Entity ent = (Entity)tr.GetObject(objectId, OpenMode.ForRead);

                if (null != ent)
                {
                    if (bShow)
                    {
                        ent.Highlight();
                    }
                    else
                    {
                        ent.Unhighlight();
                    }
                }
                tr.Commit();
            }
        }
        #endregion

        #region event handlers
        /// <summary>
        /// Exceptions are swallowed so that no failure propagates out of the editor's rollover
        /// event.
        /// </summary>
        private void callback_Rollover(object sender, RolloverEventArgs e)
        {
            try
            {
                // Highlighting applies only in paper space; elsewhere any leftover highlight is
                // cleared.
                if (Utils.IsInPaperSpace() == false)
                {
                    RemoveHighlight();
                    return;
                }

                // Only the first picked object counts, and only if it is a viewport, block
                // reference or curve. Curves pass so they can be mapped to a viewport. An empty
                // pick or any other class clears the highlight.
                if (e.Picked.GetObjectIds().Length < 1 || 
                    (!e.Picked.GetObjectIds()[0].ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(Viewport))) && 
                    !e.Picked.GetObjectIds()[0].ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(BlockReference))) &&
                    !e.Picked.GetObjectIds()[0].ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(Curve)))))
                {
                    RemoveHighlight();
                    return;
                }

                ProcessHighlightedObject(e.Picked.GetObjectIds()[0]);
            }
            catch (System.Exception)
            {
                ;
            }
        }

        //Can't add/remove only when Map UI has Focus
        private static void DocumentManager_DocumentActivated(object sender, DocumentCollectionEventArgs e)
        {
            // Moves the hooks to the newly active document. Deactivating first drops the previous
            // editor's handlers and highlight, because ActivateEditorReactor does nothing while
            // m_bEventActivated is set.
            RolloverHighlighter rl = RolloverHighlighter.GetInstance();
            rl.DeactivateEditorReactor();
            rl.ActivateEditorReactor();
        }

        private static void DocumentManager_DocumentToBeDeactivated(object sender, DocumentCollectionEventArgs e)
        {
            RolloverHighlighter rl = RolloverHighlighter.GetInstance();
            rl.DeactivateEditorReactor();
        }

        /// <summary>
        /// When an erase leaves the recorded viewport without its overrule highlight, the highlight
        /// is rebuilt for that viewport.
        /// </summary>
        private void Database_ObjectErased(object sender, ObjectErasedEventArgs e)
        {
            if ((!this.m_highlightedObjectID.IsNull) && (this.m_highlightedObjectID.IsValid) && 
                (!m_vpHighlightOverrule.ObjectHighlighted(this.m_highlightedObjectID)) && 
                this.m_highlightedObjectID.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(Viewport))))
            {
                ObjectId objectId = this.m_highlightedObjectID;
                // Cleared first because ProcessHighlightedObject ignores an id equal to
                // m_highlightedObjectID and would otherwise do nothing.
                this.m_highlightedObjectID = ObjectId.Null;
                this.ProcessHighlightedObject(objectId);
            }

        }
        #endregion

        #region internal events
        /// <summary>
        /// occurs when a layout element is highlighted
        /// </summary>
        public event EventHandler<LayoutElementHighlightedEventArgs> ElementHighlighted;
        /// <summary>
        /// Raises ElementHighlighted only when a handler is attached.
        /// </summary>
        void OnElementHighlighted(LayoutElementHighlightedEventArgs eventArgs)
        {
            if (ElementHighlighted == null)
                return;

            ElementHighlighted(this, eventArgs);
        }

        /// <summary>
        /// occurs when a layout element is unhighlighted
        /// </summary>
        public event EventHandler<LayoutElementHighlightedEventArgs> ElementUnhighlighted;
        void OnElementUnhighlighted(LayoutElementHighlightedEventArgs eventArgs)
        {
            if (ElementUnhighlighted == null)
                return;

            ElementUnhighlighted(this, eventArgs);
        }
        #endregion
    }
}
