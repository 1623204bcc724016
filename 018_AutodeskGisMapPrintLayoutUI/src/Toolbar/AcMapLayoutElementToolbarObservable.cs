/*
 * Observes one print layout element, identified by its block reference ObjectId, for the toolbar.
 * Each instance subscribes to its database's print layout service on construction and unsubscribes
 * on dispose. A modification of the matching element only queues the instance in a static set.
 * When the toolbar registry goes idle with a layout view active, each queued instance clears its
 * cached bounds and link state, then raises Modified and change notifications for GeometricBounds,
 * IsElementUnlinked and HasWarnings. Removal raises Deleted, which disposes the instance.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutElementToolbarObservable
        : AcMapGeomObjectToolbarObservable
    {
        #region ObjectId -> Observable resolving

        /// <summary>
        /// Hooks the registry's Idle event once for the type; it is never unhooked.
        /// </summary>
        static AcMapLayoutElementToolbarObservable()
        {
            AcMapLayoutToolbarRegistry.Idle += HandleRegistryIdling;
        }

        /// <summary>
        /// Runs inside the base constructor call, so an ObjectId without a database throws
        /// ArgumentException before any state is set.
        /// </summary>
        private static Document GetDocument(ObjectId objectId)
        {
            Database objectDatabase = objectId.Database;

            if (null == objectDatabase)
                throw new ArgumentException(
                    "The ObjectId parameter must have its Database property set",
                    "objectId");

            return Application.DocumentManager.GetDocument(objectId.Database);
        }

        public static AcMapLayoutElementToolbarObservable Create(ObjectId blockReferenceObjectId)
        {
            // Scale bars get a subclass that adds a scale warning to HasWarnings.
            if (PrintLayoutElementType.ScaleBar == blockReferenceObjectId.GetElementType())
                return new AcMapScalebarToolbarObservable(blockReferenceObjectId);

            return new AcMapLayoutElementToolbarObservable(blockReferenceObjectId);
        }

        /// <summary>
        /// Shared by all instances and documents. Being a set, it collapses several modifications
        /// of one element between idles into a single update.
        /// </summary>
        private static HashSet<AcMapLayoutElementToolbarObservable> modifiedObservables = new HashSet<AcMapLayoutElementToolbarObservable>();

        private static void HandleRegistryIdling(object sender, EventArgs e)
        {
            if (modifiedObservables.Count == 0)
                return;

            Document activeDocument = Utils.ActiveDocument;
            // Without an active layout view the set is left untouched, so queued instances wait
            // for a later idle.
            if (null == activeDocument || !activeDocument.IsLayoutView(false))
                return;

            // Copying and then clearing means an instance re-queued during processing goes into
            // the fresh set, not the one being enumerated.
            var currentObservables = new HashSet<AcMapLayoutElementToolbarObservable>(modifiedObservables);
            modifiedObservables.Clear();

            foreach (var modifiedObservable in currentObservables)
                ProcessModifiedObservable(modifiedObservable);
        }

        private static void ProcessModifiedObservable(AcMapLayoutElementToolbarObservable modifiedObservable)
        {
            // An instance can be disposed after being queued; it is skipped.
            if (modifiedObservable.IsDisposed)
                return;

            // Caches are reset first so listeners reacting to the notifications below read fresh
            // values.
            modifiedObservable.ResetStatus();
            modifiedObservable.OnModified(new EventArgs());
            modifiedObservable.OnPropertyChanged(new PropertyChangedEventArgs(
                modifiedObservable.GetPropertyInfo(x => x.GeometricBounds).Name));
            modifiedObservable.OnPropertyChanged(new PropertyChangedEventArgs(
                modifiedObservable.GetPropertyInfo(x => x.IsElementUnlinked).Name));
            modifiedObservable.OnPropertyChanged(new PropertyChangedEventArgs(
                modifiedObservable.GetPropertyInfo(x => x.HasWarnings).Name));
        }

        #endregion

        #region Constructor/Dispose overrides

        /// <summary>
        /// Lazy caches; null means not yet computed or reset.
        /// </summary>
        private Extents3d? lastGeometricBounds = null;
        private bool? lastLinked = null;

        protected AcMapLayoutElementToolbarObservable(ObjectId blockReferenceId)
            : base(GetDocument(blockReferenceId))
        {
            PrintLayoutObjectId = blockReferenceId;
            // While subscribed, the service's events keep this instance reachable until Dispose
            // unsubscribes it.
            AttachToPleServiceEvents(attach: true);
        }

        protected override void Dispose(bool disposing)
        {
            AttachToPleServiceEvents(attach: false);

            base.Dispose(disposing);

            lastGeometricBounds = null;
            lastLinked = null;
        }

        public override void ResetStatus()
        {
            lastGeometricBounds = null;
            lastLinked = null;

            base.ResetStatus();
        }

        public override AcMapGeomObjectObservableUiBehavior CreateUiBehavior(Type targetType)
        {
            if (targetType != typeof(AcMapLayoutElementControlButton))
                return null;

            // Only legends and north arrows get a behavior here; scale bars are served by the
            // subclass override.
            switch (PrintLayoutObjectId.GetElementType())
            {
                case PrintLayoutElementType.Legend:
                    return new AcMapLayoutLegendObservableUiBehavior(this);

                case PrintLayoutElementType.NorthArrow:
                    return new AcMapLayoutNorthArrowObservableUiBehavior(this);

                case PrintLayoutElementType.ScaleBar:
                    return null;

                default:
                    return null;
            }
        }

        private void AttachToPleServiceEvents(bool attach)
        {
            var pleService = AcMapPrintLayoutService.GetInstance(PrintLayoutObjectId.Database);

            if (attach)
            {
                pleService.PrintLayoutElementModified += HandlePleElementModified;
                pleService.PrintLayoutElementRemoved += HandlePleElementRemoved;
            }
            else
            {
                pleService.PrintLayoutElementModified -= HandlePleElementModified;
                pleService.PrintLayoutElementRemoved -= HandlePleElementRemoved;
            }
        }

        private void HandlePleElementRemoved(object sender, AcMapPrintLayoutElementEventArgs pArgs)
        {
            // A removal event with no element counts as a match, so every instance subscribed to
            // that service deletes itself.
            if (pArgs.Element != null)
                if (PrintLayoutObjectId != pArgs.Element.GetObjectId())
                    return;

            // Dequeued so idle processing will not notify an instance that is about to be
            // disposed.
            modifiedObservables.Remove(this);
            base.OnDeleted(new EventArgs());
        }

        private void HandlePleElementModified(
            object sender, AcMapPrintLayoutElementModifiedEventArgs pArgs)
        {
            if (pArgs.Element == null)
                return;

            if (PrintLayoutObjectId != pArgs.Element.GetObjectId())
                return;

            // Only queued here; notifications are deferred to HandleRegistryIdling.
            modifiedObservables.Add(this);
        }

        #endregion

        #region Data Members

        public override Extents3d? GeometricBounds
        {
            get
            {
                if (IsDisposed)
                    return null;

                if (lastGeometricBounds.HasValue)
                    return lastGeometricBounds;

                try
                {
                    // The element is opened read-only inside an open-close transaction that ends
                    // with the using block.
                    using (var openCloseTrans = PrintLayoutObjectId.Database.TransactionManager.StartOpenCloseTransaction())
                    {
                        var entity = openCloseTrans.GetObject(
                            PrintLayoutObjectId, OpenMode.ForRead) as Entity;

                        if (null == entity)
                            return null;

                        // Only valid extents are cached; invalid extents return null and are read
                        // again on the next call.
                        if (entity.GeometricExtents.IsValid())
                        {
                            lastGeometricBounds = entity.GeometricExtents.TrimZ();
                            return lastGeometricBounds;
                        }
                        else
                        {
                            return null;
                        }
                    }
                }
                catch (Autodesk.AutoCAD.Runtime.Exception)
                {
                }
                catch (Exception)
                {
                }

                // Any failure while opening the element returns null without caching, so the next
                // read retries.
                return null;
            }
        }

        public bool IsElementUnlinked
        {
            get
            {
                // A disposed instance reports itself as unlinked.
                if (IsDisposed)
                    return true;

                if (lastLinked.HasValue)
                    return !lastLinked.Value;

                try
                {
                    OSGeo.MapGuide.MgPrintLayoutElementBase pleElement =
                        PrintLayoutObjectId.GetPrintLayoutElement<OSGeo.MapGuide.MgPrintLayoutElementBase>();

                    // The link state is cached. Any exception, including a missing element,
                    // returns unlinked without caching.
                    lastLinked = pleElement.IsLinkedWithViewport();
                    return !lastLinked.Value;
                }
                catch (Exception)
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// In the base class, warnings mean only an unlinked element; subclasses add further
        /// conditions.
        /// </summary>
        public virtual bool HasWarnings
        {
            get { return IsElementUnlinked; }
        }

        /// <summary>
        /// Set once in the constructor.
        /// </summary>
        public ObjectId PrintLayoutObjectId { get; private set; }

        #endregion
    }
}
