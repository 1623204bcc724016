/*
 * Base for objects that report a drawing object's bounds and lifecycle to toolbar UI through
 * change, move, delete, modify and interaction events. Each event's raw delegate is also exposed
 * through an internal property, so RaiseEvent can fire it from outside the class. Dispose clears
 * the document and detaches all other handlers, marks the object disposed, raises Disposed once
 * and then drops its subscribers. Deletion raises Deleted and then disposes, so no events follow
 * Deleted. Subclasses supply GeometricBounds and may override ResetStatus and CreateUiBehavior.
 */
using System;
using System.ComponentModel;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public abstract class AcMapGeomObjectToolbarObservable
        : INotifyPropertyChanged
        , IDisposable
    {
        public abstract Extents3d? GeometricBounds { get; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The raw delegate is null while nobody is subscribed. Internal callers pass it to
        /// RaiseEvent; the other Delegate properties below follow the same pattern.
        /// </summary>
        internal MulticastDelegate PropertyChangedDelegate
        {
            get { return PropertyChanged; }
        }

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs eventArgs)
        {
            this.OnEvent(PropertyChanged, eventArgs);
        }

        public event EventHandler<EventArgs> Moved;

        internal MulticastDelegate MovedDelegate
        {
            get { return Moved; }
        }

        protected virtual void OnMoved(EventArgs eventArgs)
        {
            this.OnEvent(Moved, eventArgs);
        }

        public event EventHandler<EventArgs> Deleted;

        internal MulticastDelegate DeletedDelegate
        {
            get { return Deleted; }
        }

        protected virtual void OnDeleted(EventArgs eventArgs)
        {
            this.OnEvent(Deleted, eventArgs);

            // Disposing only after raising lets Deleted handlers run before
            // ForceDetachEventHandlers clears every subscription.
            Dispose();
        }

        public event EventHandler Modified;

        internal MulticastDelegate ModifiedDelegate
        {
            get { return Modified; }
        }

        protected virtual void OnModified(EventArgs eventArgs)
        {
            this.OnEvent(Modified, eventArgs);
        }

        public event EventHandler<AcMapLayoutElementInteractionHookEventArgs>
            InteractionToBeStarted;

        internal MulticastDelegate InteractionToBeStartedDelegate
        {
            get { return InteractionToBeStarted; }
        }

        public event EventHandler InteractionToBeEnded;

        internal MulticastDelegate InteractionToBeEndedDelegate
        {
            get { return InteractionToBeEnded; }
        }

        public Document Document { get; private set; }

        public event EventHandler Disposed;

        private bool disposed;
        public bool IsDisposed
        {
            get { return this.disposed; }
        }

        /// <summary>
        /// On the finalizer path disposing is false and nothing is touched, because managed members
        /// may already be finalized.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing == false)
                return;

            Document = null;
            ForceDetachEventHandlers();
        }

        public void Dispose()
        {
            // This guard turns repeated calls into no-ops, so Disposed is raised at most once.
            if (this.disposed == true)
                return;

            Dispose(true);

            // The flag is set only after Dispose(true), so overrides still see IsDisposed as false
            // while they clean up.
            this.disposed = true;

            this.OnEvent(Disposed, new EventArgs());
            // Disposed is cleared here after being raised, because ForceDetachEventHandlers leaves
            // it attached.
            Disposed = null; // Dispose events only mean something to external entities, so remove all consumers

            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        ~AcMapGeomObjectToolbarObservable()
        {
            Dispose(false);
        }

        /// <summary>
        /// A document is required; without one the constructor throws ArgumentNullException.
        /// </summary>
        protected AcMapGeomObjectToolbarObservable(Document document)
        {
            if (null == document)
                throw new ArgumentNullException("document");

            Document = document;
        }

        public virtual void ResetStatus()
        {
        }

        /// <summary>
        /// Does nothing if the source, delegate or args is null. This lets code holding only a
        /// delegate from a Delegate property raise it on the source.
        /// </summary>
        internal static void RaiseEvent<TEventArgs>(AcMapGeomObjectToolbarObservable eventSource,
                                                    MulticastDelegate multicastDelegate,
                                                    TEventArgs eventArgs)
            where TEventArgs : EventArgs, new()
        {
            if (eventSource == null || multicastDelegate == null || eventArgs == null)
                return;

            eventSource.OnEvent<AcMapGeomObjectToolbarObservable, TEventArgs>(multicastDelegate, eventArgs);
        }

        private void ForceDetachEventHandlers()
        {
            PropertyChanged = null;
            Moved = null;
            Deleted = null;
            Modified = null;
            InteractionToBeStarted = null;
            InteractionToBeEnded = null;
        }

        /// <summary>
        /// The base returns null for every target type, meaning no UI behavior.
        /// </summary>
        public virtual AcMapGeomObjectObservableUiBehavior CreateUiBehavior(Type uiTargetType)
        {
            return null;
        }
    }
}
