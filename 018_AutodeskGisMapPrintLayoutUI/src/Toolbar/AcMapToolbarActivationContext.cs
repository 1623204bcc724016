using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;
using System.Windows;
using Application = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    //-----------------------------------------------------------------------
    public abstract class AcMapToolbarActivationContext<TToolbarType, TObservableType> : IDisposable
                           where TToolbarType : AcMapMiniToolbar<TObservableType>
                           where TObservableType : AcMapGeomObjectToolbarObservable
    {
        protected AcMapToolbarActivationContext(Document document, TToolbarType toolbar)
        {
            if (toolbar == null)
                throw new ArgumentNullException("toolbar");

            if (document == null)
                throw new ArgumentNullException("document");

            IsDisposed = false;
            IsActive = false;

            Toolbar = toolbar;
            ContexedObservable = toolbar.ToolbarObservable;
            Document = document;
        }

        #region Public static properties

        public TToolbarType Toolbar { get; private set; }
        public TObservableType ContexedObservable { get; private set; }
        public Document Document { get; private set; }
        public bool IsDisposed { get; private set; }
        public bool IsActive { get; private set; }
        public virtual bool IsPermanent { get { return false; } }

        /// <summary>
        /// Is there any context waiting for a mouse move event?
        /// <remarks>If this property is false then there is no need to hook up the mouse move event.</remarks>
        /// </summary>
        public static bool HasActiveContexts
        {
            get
            {
                var document = Utils.ActiveDocument;

                if (document == null)
                    return false;

                var contextList = GetLiveListOfAllContexts(document);

                // The count includes inactive contexts that have not been swept yet, so a true
                // result does not prove that any context is active.
                return null == contextList ? false : 0 != contextList.Count;
            }
        }

        #endregion

        #region Event handlers

        // Indicates whether the context is going to be destroyed right away.
        public event EventHandler<EventArgs> Deactivating;

        // Indicates whether the context has been destroyed.
        public event EventHandler<EventArgs> Deactivated;

        // Indicates whether the context is going to be created right away.
        public event EventHandler<EventArgs> Activating;

        // Indicates whether the context has been created.
        public event EventHandler<EventArgs> Activated;

        #endregion

        #region Protected events invokers

        protected virtual void OnDeactivating(EventArgs eventArgs)
        {
            this.OnEvent(Deactivating, eventArgs);
        }

        protected virtual void OnDeactivated(EventArgs eventArgs)
        {
            this.OnEvent(Deactivated, eventArgs);
        }

        protected virtual void OnActivating(EventArgs eventArgs)
        {
            this.OnEvent(Activating, eventArgs);
        }

        protected virtual void OnActivated(EventArgs eventArgs)
        {
            // Add this context to a list of known contexts.
            // This is because quite often the context is defined before the document is
            // actually created. The problem is, that in such case, we are unable to attach
            // to the document event, because the document doesn't exist yet...
            // So we collect all the known contexts, and before mouse move event,
            // we try to detect newly created documents and try to hook up to those documents.
            var knownContexts = GetLiveListOfAllContexts(Document, true);

            knownContexts.Add(this);

            this.OnEvent(Activated, eventArgs);
        }

        /// <summary>
        /// When overriden in derived class, this method does specific job for build the context.
        /// </summary>
        protected virtual bool OnBuildContext()
        {
            return BuildGeometricContext();
        }
        #region Trying to activate or deactivate

        /// <summary>
        /// When derived class provides a different implementation, this method gives last chance to deactivate.
        /// </summary>
        protected virtual bool OnCheckContextApplicable()
        {
            if (IsDisposed)
                return false;

            if (IsPermanent)
                return true;

            // If the toolbar is interacting with the user, it stays opens independently of mouse cursor location.
            if (Toolbar.IsInteracting)
                return true;

            // No extents means the build failed or has not run yet, so the context cannot apply.
            if (!geometricExtents.HasValue)
                return false;

            var newExtents = geometricExtents.Value;

            var screenWindow = newExtents.GetPaperspaceScreenWindow();

            if (!screenWindow.HasValue)
                return false;

            Point mouseScreenProj;

            if (!Extensions.GetCursorScreenPosition(out mouseScreenProj))
                return false;

            // The point is tested against the padded extents projected onto the screen, not
            // against the element's bare bounds.
            return screenWindow.Value.Contains(mouseScreenProj);
        }

        private System.Nullable<Extents3d> geometricExtents = null;

        public void Dispose()
        {
            // isDiposing guards against reentry from Deactivate, which itself calls Dispose once
            // the context becomes inactive.
            if (this.IsDisposed || this.isDiposing)
                return;

            try
            {
                this.isDiposing = true;

                // Unhook us from events.
                this.AttachToToolbarEvents(false);

                this.AttachToObservableEvents(false);

                // Deactivate the context.
                this.Deactivate();

                #region Locals

                // References are cleared only after Deactivate, because RemoveInactiveContext
                // needs Document to find the per-document set.
                this.UnsetInstanceVariables();

                this.DetachIncomingEventHandlers();

                #endregion

                // This is never reached if an earlier step throws, so a failed disposal leaves
                // IsDisposed false and Dispose can be tried again.
                this.IsDisposed = true;
            }
            catch (System.Exception)
            {
                // swallow everything
            }
            finally
            {
                this.isDiposing = false;

                GC.SuppressFinalize(this);
            }

            GC.KeepAlive(this);
        }

        public bool Activate()
        {
            if (IsDisposed)
                return false;

            if (IsActive)
                return true;

            OnActivating(new EventArgs());

            // If the build fails, Activating has already been raised but Activated never is, and
            // the context stays inactive without any events attached.
            if (!OnBuildContext())
                return false;

            // Hook us up to the toolbar events, as the context might be deactivated,
            // e.g. when the color is changed, the toolbar must be deactivated
            // (by AcMapMenuItemObservable --> AcMapToolbarObservable which changes the color of the target object)
            AttachToObservableEvents(true);

            AttachToToolbarEvents(true);

            // The DocumentToBeDestroyed handler is attached only once per closed generic type, and
            // PointMonitor only once per document; monitoredDocuments tracks which documents are
            // already hooked.
            StartAcadDocumentMonitoring();

            // Mark us as active.
            ContexedObservable.RaiseEvent<AcMapLayoutElementInteractionHookEventArgs>(x => x.InteractionToBeStartedDelegate, null);

            // IsActive is set before OnActivated so that the context already counts as active when
            // it is added to the known set and when handlers run.
            IsActive = true;

            OnActivated(new EventArgs());
            return true;
        }

        public void Deactivate()
        {
            if (IsDisposed)
                return;

            if (IsActive)
            {
                // Mark us as inactive (also indicator that we are in this function to avoid infinite loops)
                IsActive = false;

                // IsActive is already false here, so a reentrant Deactivate from a Deactivating
                // handler or from Dispose falls through, and RemoveInactiveContext accepts this
                // context because it only removes inactive ones.
                OnDeactivating(new EventArgs());

                RemoveInactiveContext(this);

                // Destroy the context.
                ContexedObservable.RaiseEvent<AcMapLayoutElementInteractionHookEventArgs>(x => x.InteractionToBeEndedDelegate, null);

                OnDeactivated(new EventArgs());

                // Dispose calls Deactivate again; that call returns at once because IsActive is
                // false, and isDiposing stops Dispose from running twice.
                Dispose();
            }
        }

        /// <summary>
        /// Try to refresh the context (e.g. after zooming the editor).
        /// </summary>
        /// <returns>Returns false if (for whatever reason) the context cannot remain active to be refreshed,
        /// and should be deactivated. Returns true if successfully refreshed.</returns>
        public bool Refresh()
        {
            if (IsDisposed)
                return false;

            if (!IsActive)
                return false;

            if (!OnBuildContext())
                return false;

            if (!OnCheckContextApplicable())
                return false;

            ContexedObservable.RaiseEvent<AcMapLayoutElementInteractionHookEventArgs>(x => x.InteractionToBeStartedDelegate, null);

            return true;
        }

        /// <summary>
        /// Tries to refresh all contexts - e.g. after the zoom changes.
        /// </summary>
        public static void RefreshContexts(Document targetDocument)
        {
            // Get all contexts awaiting for possible activation.
            var knownContexts = GetLiveListOfAllContexts(targetDocument);

            if (knownContexts == null || knownContexts.Count == 0)
                return;

            // Check if some context is to be disabled.
            TryDeactivateContexts(targetDocument, x => x.IsActive);

            // Refresh each of the active contexts.
            foreach(var ctx in GetActiveContexts(targetDocument))
                ctx.ContexedObservable.RaiseEvent<AcMapLayoutElementInteractionHookEventArgs>(x => x.InteractionToBeStartedDelegate, null);
        }

        #endregion Trying to activate or deactivate

        private void HandleToolbarDisposed(object sender, EventArgs e)
        {
            // If the toolbar gets destroyed, we have to destroy us,
            // as we have no content to work with...
            Deactivate();
        }

        private void HandleToolbarChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only mouse-over changes matter here; other property changes on the toolbar are
            // ignored.
            if (e.PropertyName != AcMapMiniToolbar<TObservableType>.MouseOverProperty.Name)
                return;

            if (!Refresh())
                Deactivate();
            else if (!Toolbar.IsInteracting && object.ReferenceEquals(Toolbar, AcMapLayoutToolbarRegistry.Instance.FocusedToolbar))
                    Application.MainWindow.SetFocus();
        }

        private void AttachToObservableEvents(bool attach)
        {
            if (attach)
                ContexedObservable.Modified += HandleObservableModified;
            else
                ContexedObservable.Modified -= HandleObservableModified;
        }

        private bool BuildGeometricContext()
        {
            // Cleared first so that any failed build leaves no stale extents behind;
            // OnCheckContextApplicable and IsInGeometricContext then both treat the context as not
            // applicable.
            geometricExtents = null;

            var targetExtents = ContexedObservable.GeometricBounds;

            if (!targetExtents.HasValue)
                return false;

            var newExtents = targetExtents.Value;

            var screenWindow = newExtents.GetPaperspaceScreenWindow();

            if (!screenWindow.HasValue)
                return false;

            var paperspaceWindow = screenWindow.Value;

            var screenWidth = paperspaceWindow.Width;
            var screenHeight = paperspaceWindow.Height;

            // Fails only when both the width and the height are zero; a window that is flat in
            // just one direction is still accepted.
            if (0.0 == screenWidth && 0.0 == screenHeight)
                return false;

            var factor = Utils.GetUnitsPerPixel();

            // A zero scale would give a zero border, so the context is rejected here instead.
            if (0.0 == factor)
                return false;
            
            // Border in pixels around the element. With 0.5 drawing units per pixel, the extents
            // grow by 20 units on each side in X and Y, while Z is left unchanged.
            const double bboxToElementFactor = 40.0;
            
            var borderVector = new Vector3d(bboxToElementFactor * factor, bboxToElementFactor * factor, 0.0);

            var pmax = newExtents.MaxPoint + borderVector;
            var pmin = newExtents.MinPoint - borderVector;

            newExtents = new Extents3d(pmin, pmax);

            geometricExtents = newExtents;

            return true;
        }


        #region Static and instance variables

        /// <summary>
        /// Releases the references held by the context, when the context dies.
        /// </summary>
        private void UnsetInstanceVariables()
        {
            ContexedObservable = null;
            Document = null;
        }

        private void DetachIncomingEventHandlers()
        {
            // Unhook us from any possibly hooked events.
            Deactivated = null;
            Deactivating = null;
            Activating = null;
            Activated = null;
        }

        /// <summary>
        /// Contains documents which should be monitored.
        /// </summary>
        private static ObservableCollection<Document> monitoredDocuments = new ObservableCollection<Document>();

        /// <summary>
        /// A dictionary containing all the known contexts, by the document to attach them to.
        /// </summary>
        private static Dictionary<Document, HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>> knownContexts =
            new Dictionary<Document, HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>>();

        /// <summary>
        /// <remarks>This attribute is only used internally as a flag to avoid infinite loop, please don't use it without understanding it.</remarks>
        /// </summary>
        private bool isDiposing;
        private static bool acadEventsAttached = false;

        internal static HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>> GetActiveContexts(Document document)
        {
            // A null document means every context in every document, copied into a new set.
            var knownContextsForDocument = document == null
                ? new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>(GetEnumerator())
                : GetLiveListOfAllContexts(document);

            if (knownContextsForDocument == null || knownContextsForDocument.Count == 0)
                return new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>();

            return new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>(knownContextsForDocument.Where(x => x.IsActive));
        }

        private void AttachToToolbarEvents(bool attach)
        {
            if (attach)
            {
                Toolbar.Disposed += HandleToolbarDisposed;
                Toolbar.PropertyChanged += HandleToolbarChanged;
            }
            else
            {
                Toolbar.Disposed -= HandleToolbarDisposed;
                Toolbar.PropertyChanged -= HandleToolbarChanged;
            }
        }

        /// <summary>
        /// Returns an enumerator for all the active contexts of the current document (e.g. for deactivating them).
        /// </summary>
        /// <param name="document">If document==null, then all the contexts are returned.</param>
        /// <returns>Enumerator for all the active contexts of the current Active document.</returns>
        private static IEnumerable<AcMapToolbarActivationContext<TToolbarType, TObservableType>> GetEnumerator(Document document = null)
        {
            if (null == document)
            {
                foreach (var ctx in knownContexts)
                {
                    foreach (var ctx2 in ctx.Value)
                    {
                        yield return ctx2;
                    }
                }
            }
            else
            {
                foreach (var ctx in GetLiveListOfAllContexts(document))
                    yield return ctx;
            }
        }
        #endregion


        private static HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>
            GetLiveListOfAllContexts(Document document, bool createEmptyList = false)
        {
            if (null == document)
                return null;

            HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>> contextList = null;

            // Without createEmptyList, a document that has no contexts yet yields null rather than
            // an empty set, so callers must check for null.
            if (knownContexts.TryGetValue(document, out contextList))
                return contextList;

            // If the list doesn't exist
            if (!createEmptyList)
                return null;

            contextList = new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>();

            knownContexts.Add(document, contextList);

            return contextList;
        }

        private void StartAcadDocumentMonitoring()
        {
            if (!acadEventsAttached)
            {
                // Add a document destroyed event handler for this document.
                Application.DocumentManager.DocumentToBeDestroyed += HandleDocumentToBeDestroyed;

                acadEventsAttached = true;
            }

            // If the list of monitored documents doesn't contain the current document...
            if (!monitoredDocuments.Contains(this.Document))
            {
                // Add the document to the monitored documents.
                monitoredDocuments.Add(Document);

                // Monitor the mouse movement in the editor of this document.
                Document.Editor.PointMonitor += HandleEditorMouseMove;
            }
        }

        /// <summary>
        /// When a document is destroyed, we must remove it from our dictionary of known documents,
        /// also we remove associated event, and unregister this document from the list of registered
        /// documents.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void HandleDocumentToBeDestroyed(object sender, DocumentCollectionEventArgs e)
        {
            // PointMonitor is unhooked only if this type hooked it; the document's contexts are
            // dropped without being deactivated.
            if (monitoredDocuments.Remove(e.Document))
                e.Document.Editor.PointMonitor -= HandleEditorMouseMove;

            knownContexts.Remove(e.Document);
        }

        private static void HandleEditorMouseMove(object sender, PointMonitorEventArgs e)
        {
            // Is the point computed?
            var context = e.Context;
            if (context == null)
                return;

            if (!context.PointComputed)
                return;
            // Is the point in raw world?
            var rawPoint = context.RawPoint;

            var editor = (Editor)sender;

            // Check if any context needs to be deactivated or activated.
            CheckIfRawPointInContext(editor, rawPoint);
        }

        private static void CheckIfRawPointInContext(Editor editor, Point3d rawPoint)
        {
            // Checks only the active document's contexts, so nothing is done when the editor that
            // raised the event belongs to another document.
            if (!HasActiveContexts)
                return;

            var document = editor.Document;

            // A context is offered for deactivation only when the raw point lies outside its
            // padded extents, and OnCheckContextApplicable still has the final say, for example
            // while the toolbar is interacting.
            TryDeactivateContexts(document, x => !x.IsDisposed && x.IsActive && !x.IsInGeometricContext(rawPoint));
        }

        private bool IsInGeometricContext(Point3d testPoint)
        {
            return geometricExtents.HasValue? geometricExtents.Value.IsInside(testPoint, true) : false;
        }


        private void HandleObservableModified(object sender, EventArgs e)
        {
            // The conditions to be met to stay contexted is - the refresh must be done,
            // and the context must be a permanent one
            if (!Refresh() || !IsPermanent)
                Deactivate();
        }

        protected internal static void TryDeactivateContexts(Document targetDocument,
                                           Func<AcMapToolbarActivationContext<TToolbarType, TObservableType>, bool> selectForDeactivation,
                                           bool forceDeactivate = false)
        {
            var knownContextsForDocument = GetLiveListOfAllContexts(targetDocument);

            if (knownContextsForDocument == null || knownContextsForDocument.Count == 0)
                return;

            // Check, if to destroy
            var contextsToDestroy = selectForDeactivation == null ? new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>(knownContextsForDocument) :
                                            new HashSet<AcMapToolbarActivationContext<TToolbarType, TObservableType>>(
                                                knownContextsForDocument.Where(selectForDeactivation));

            if (0 == contextsToDestroy.Count)
                return;

            // contextsToDestroy is always a copy of the live set, so Deactivate may remove
            // contexts from the live set during this loop.
            foreach (var ctx in contextsToDestroy)
                if (forceDeactivate || !ctx.OnCheckContextApplicable())
                    // Try to deactivate context
                    ctx.Deactivate();

            // Remove all the deactivated contexts from the known contexts.
            knownContextsForDocument.RemoveWhere(x => !x.IsActive);
        }

        private static void RemoveInactiveContext(AcMapToolbarActivationContext<TToolbarType, TObservableType> acMapToolbarActivationContext)
        {
            if (null == acMapToolbarActivationContext || acMapToolbarActivationContext.IsActive)
                    return;

            var document = acMapToolbarActivationContext.Document;

            if (null == document)
                return;

            var knownContextsForDocument = GetLiveListOfAllContexts(document);

            if (null == knownContextsForDocument)
                return;

            knownContextsForDocument.Remove(acMapToolbarActivationContext);
        }

        protected internal static ObservableCollection<Document> MonitoredDocuments { get { return monitoredDocuments; } }

        #endregion
    }
    //-----------------------------------------------------------------------
}
