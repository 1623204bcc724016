/*
 * Keeps one per-process registry that creates, tracks and releases the floating toolbars of print
 * layout elements in AutoCAD drawings, and activates or deactivates their toolbar contexts as the
 * user works. Startup builds the singleton, registers the active drawing and hooks
 * document-manager, application-idle and rollover-highlight events. Each registered drawing gets
 * layout-switch, view-change and print-layout-service handlers, plus command, selection and
 * window-procedure hooks while a layout view is current. Added or modified elements are queued and
 * processed on idle; selection, highlighting, layout switches, activation and command end create
 * contexts, while layout switching, command start and deactivation remove them. TearDown reverses
 * all of this and clears the singleton.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Threading;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight;
using Autodesk.Gis.Map.Shared;
using Autodesk.Gis.Map.Shared.NativeMethods;
using Autodesk.Gis.UI.VisualLibrary;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using OSGeo.MapGuide;
using AcDbContext = Autodesk.AutoCAD.ApplicationServices.Core.Application;
using AcDb = Autodesk.AutoCAD.DatabaseServices;


namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Toolbars are stored per document and per element id; the activation contexts that show them
    /// live in AcMapToolbarActivationContext and are looked up by the element id of their
    /// observable.
    /// </summary>
    internal class AcMapLayoutToolbarRegistry
    {
        /// <summary>
        /// Set by Startup and cleared at the end of TearDown; Instance returns this field, so it is
        /// null outside that span.
        /// </summary>
        private static AcMapLayoutToolbarRegistry singletonRegistry = null;
        /// <summary>
        /// Guards the application-wide subscriptions so repeated attach or detach calls subscribe
        /// or unsubscribe only once.
        /// </summary>
        private static bool acadEventsAttached = false;
        /// <summary>
        /// Held in a static field so the delegate whose function pointer is installed as a window
        /// procedure stays referenced and is not garbage collected while native code can still call
        /// it; every subclassed drawing window shares this one callback.
        /// </summary>
        private static UnsafeNativeMethods.WndProc windowProcCallback =
            new UnsafeNativeMethods.WndProc(DwgSubClassWindowProc);

        /// <summary>
        /// Maps window handles to window procedure pointers 
        /// being used by subclassed autocad windows via <see cref="DwgSubClassWindowProc"/> 
        /// </summary>
        private static Dictionary<IntPtr, IntPtr> registeredWindowProcedures =
            new Dictionary<IntPtr, IntPtr>();

        /// <summary>
        /// Standard Win32 value for SetWindowLong that selects the window procedure slot.
        /// </summary>
        private const int GWL_WNDPROC = -4;
        /// <summary>
        /// Standard Win32 message ids in decimal: WM_SIZE is 0x0005, WM_SIZING 0x0214 and
        /// WM_WINDOWPOSCHANGING 0x0046; these are the messages that trigger a toolbar refresh.
        /// </summary>
        private const int WM_SIZE = 5;
        private const int WM_SIZING = 532;
        private const int WM_WINDOWPOSCHANGING = 70;


        /// <summary>
        /// Maps all toolbars per drawing document and as second key per layout element id
        /// </summary>
        private Dictionary<Document, Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar>>
             toolbarsPerDocument =
                new Dictionary<Document, Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar>>();

        /// <summary>
        /// Keep track of drawings for which event handlers are attached to attach/detach 
        /// them on the fly even if the app context is already created.
        /// </summary>
        private Dictionary<Document, bool> paperspaceEventsAttached = new Dictionary<Document, bool>();
        /// <summary>
        /// A document's entry is removed on detach rather than set to false, so a missing key and
        /// false both mean no handlers are attached.
        /// </summary>
        private Dictionary<Document, bool> drawingEventsAttached = new Dictionary<Document, bool>();

        /// <summary>
        /// Collect PL elements and create the associated app contexts (and thus toolbars) only idle time when the
        /// event dispatcher of .NET is empty again in order to be non blocking.
        /// </summary>
        HashSet<AcDb.ObjectId> pleItemsWatingQueue = new HashSet<AcDb.ObjectId>();

        /// <summary>
        /// The currently selected PLE object ids
        /// </summary>
        Dictionary<Document, HashSet<AcDb.ObjectId>> selectedPleIdsPerDocument =
            new Dictionary<Document, HashSet<AcDb.ObjectId>>();

        /// <summary>
        /// Private so that Startup is the only way to obtain an instance.
        /// </summary>
        private AcMapLayoutToolbarRegistry() { }

        /// <summary>
        /// Null before Startup and after TearDown; callers such as DeregisterDrawing use it and
        /// fail with a null reference outside that span.
        /// </summary>
        public static AcMapLayoutToolbarRegistry Instance
        { get { return singletonRegistry; } }

        /// <summary>
        /// Idempotent: a second call returns the existing registry without attaching handlers
        /// again.
        /// </summary>
        internal static AcMapLayoutToolbarRegistry Startup()
        {
            if (singletonRegistry != null)
            {
                return singletonRegistry;
            }

            // Assigned before anything else because AttachAcadEventHandler is static and
            // subscribes the handlers of singletonRegistry, and DeregisterDrawing goes through
            // Instance.
            singletonRegistry = new AcMapLayoutToolbarRegistry();

            // assure the startup shortcut points to the actual drawing and normally that one would come
            //  with session restore 
            try
            { singletonRegistry.RegisterDocument(); }
            catch (Exception) { }

            // Subscribes document-manager and idle handlers of the singleton; the static flag
            // prevents duplicate subscriptions.
            AttachAcadEventHandler(true);

            // special highlight handling
            var highlighter = RolloverHighlighter.GetInstance();
            // Rollover highlighting of an element is one of the paths that creates a toolbar
            // context, see HandleElementHighlighted.
            highlighter.ElementHighlighted += singletonRegistry.HandleElementHighlighted;

            return singletonRegistry;
        }

        /// <summary>
        /// Undoes Startup: disposes toolbars, detaches per-drawing and global handlers, then clears
        /// the singleton; safe to call when Startup never ran.
        /// </summary>
        static internal void TearDown()
        {
            if (null == singletonRegistry)
            {
                // shortcut, if AcMapLayoutToolbarRegistry.Startup() never called
                return;
            }

            try
            {
                // get rid of all while taking care for command registrations and event handlers below  
                singletonRegistry.ReleaseToolbars(null);

                // Detaches per-drawing handlers and removes each open document's entry from
                // toolbarsPerDocument.
                foreach (Document currentDocument in AcDbContext.DocumentManager)
                {
                    singletonRegistry.DeregisterDrawing(currentDocument);
                }
            }
            finally
            {
                // In the finally block so global handlers and the highlight subscription are
                // removed even if releasing fails; it must run before the field is cleared because
                // it unsubscribes through singletonRegistry.
                AttachAcadEventHandler(false);
                // special highlight handling
                var highlighter = RolloverHighlighter.GetInstance();
                highlighter.ElementHighlighted -= singletonRegistry.HandleElementHighlighted;

                singletonRegistry = null;
            }
        }

        /// <summary>
        /// Returns the stored toolbar for the element or, unless createIfNotExisting is false,
        /// creates and stores one. Example: unknown document with the default flag adds an empty
        /// per-document map and creates the toolbar; known document and known id returns true with
        /// the stored toolbar; with the flag false a missing document or id returns false and
        /// toolbar stays null.
        /// </summary>
        public bool TryGetToolbar(Document targetDocument, AcDb.ObjectId layoutElementId,
                            out AcMapLayoutElementToolbar toolbar, bool createIfNotExisting = true)
        {
            toolbar = null;

            Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> toolbarsPerPleId = null;
            if (!toolbarsPerDocument.TryGetValue(targetDocument, out toolbarsPerPleId))
            {
                if (!createIfNotExisting)
                    return false;

                toolbarsPerPleId = new Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar>();
                toolbarsPerDocument.Add(targetDocument, toolbarsPerPleId);
            }
            else if (!toolbarsPerPleId.TryGetValue(layoutElementId, out toolbar))
            {
                if (!createIfNotExisting)
                    return false;
            }
            else
                return true;


            // The observable is built from the element id alone and cast to the concrete type the
            // toolbar constructor expects.
            var pleObservable = (AcMapLayoutElementToolbarObservable)AcMapLayoutElementToolbarObservable.Create(
                                                                                        layoutElementId);
            // associate toolbar and observable
            toolbar = new AcMapLayoutElementToolbar(pleObservable);
            toolbarsPerPleId.Add(layoutElementId, toolbar);
            // Lets the registry drop its entry when the toolbar is disposed elsewhere, so the
            // dictionaries do not keep disposed toolbars.
            toolbar.Disposed += HandleToolbarDisposed;
            return true;
        }

        /// <summary>
        /// Just remove this item. Somebody else fully disposes the toolbar.
        /// </summary>
        void HandleToolbarDisposed(object sender, EventArgs e)
        {
            // The sender must be an AcMapLayoutElementToolbar; any other sender throws on the
            // cast.
            AcMapLayoutElementToolbar disposedToolbar = (AcMapLayoutElementToolbar)sender;
            ReleaseToolbar(disposedToolbar);
        }

        /// <summary>
        /// Removes a toolbar from the registry and disposes it if it is not yet disposed.
        /// </summary>
        private void ReleaseToolbar(AcMapLayoutElementToolbar toolbar)
        {
            // Linear search by reference across all documents, since the toolbar alone does not
            // say which document or id it is stored under.
            foreach (Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> toolbarsOfDocPerPleId in
                                                                toolbarsPerDocument.Values)
            {
                foreach (KeyValuePair<AcDb.ObjectId, AcMapLayoutElementToolbar> tbPerId
                                                in toolbarsOfDocPerPleId)
                {
                    if (tbPerId.Value != toolbar)
                    {
                        continue;
                    }

                    // Removing while enumerating is allowed here only because the method returns
                    // right after, before the enumerator moves on and would throw.
                    toolbarsOfDocPerPleId.Remove(tbPerId.Key);
                    // When reached from HandleToolbarDisposed the toolbar is already disposed, and
                    // this check keeps it from being disposed a second time.
                    if (!toolbar.IsDisposed)
                    {
                        toolbar.Dispose();
                    }
                    return;
                }
            }
        }

        /// <summary>
        /// Disposes the observable of each toolbar of one document, or of all documents when
        /// document is null; the toolbar entries themselves are not removed here.
        /// </summary>
        public void ReleaseToolbars(Document document)
        {
            // because of the removal of the the items below
            foreach (AcMapLayoutElementToolbar currToolbar in GetEnumerator(document).ToArray())
            {
                currToolbar.ToolbarObservable.Dispose();
            }
        }

        /// <summary>
        /// Lazily yields toolbars of one document, or of all documents for a null document; an
        /// unregistered document yields nothing.
        /// </summary>
        public IEnumerable<AcMapLayoutElementToolbar> GetEnumerator(Document document)
        {
            if (null == document)
            {
                foreach (Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> toolbarsPerPleId in
                                                                    toolbarsPerDocument.Values)
                {
                    foreach (AcMapLayoutElementToolbar currToolbar in toolbarsPerPleId.Values)
                        yield return currToolbar;
                }
            }
            else
            {
                Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> toolbarsPerPleId = null;
                if (!toolbarsPerDocument.TryGetValue(document, out toolbarsPerPleId))
                {
                    yield break;
                }

                foreach (AcMapLayoutElementToolbar currToolbar in toolbarsPerPleId.Values)
                    yield return currToolbar;
            }
        }


        /// <summary>
        /// Finds the toolbar of the active document whose window is visible, not disposed and has
        /// the given handle; returns null for an invalid handle, no active document, an
        /// unregistered document or no match.
        /// </summary>
        public AcMapLayoutElementToolbar GetVisibleToolbarWindow(IntPtr toolbarWindowHandle)
        {
            if (!toolbarWindowHandle.IsValidWindowHandle())
                return null;

            Document activeDocument = Utils.ActiveDocument;
            if (null == activeDocument)
                return null;

            Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> pleToolbarDictionary = null;
            if (!toolbarsPerDocument.TryGetValue(activeDocument, out pleToolbarDictionary))
            {
                return null;
            }

            return pleToolbarDictionary.Values.FirstOrDefault(
                                                      x => !x.IsDisposed && x.ToolbarWindow.IsVisible
                                                      && toolbarWindowHandle == x.ToolbarWindow.GetHandle());
        }


        /// <summary>
        /// Provides a toolbar context for the given PLE item if its drawing is the active one.
        /// </summary>
        private bool ProcessPleItem(AcDb.ObjectId pleObjectId)
        {
            if (!pleObjectId.IsValid)
            {
                return false;
            }

            try
            {
                // The element's database decides the document, so elements queued from a drawing
                // that is no longer active are skipped below and, as the idle queue is cleared,
                // dropped.
                var targetDocument = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.
                                                    GetDocument(pleObjectId.Database);
                if (!targetDocument.IsActive)
                {
                    // do not provide a toolbar until (re)activation
                    return false;
                }
                if (HasContext(targetDocument, pleObjectId))
                {
                    // toolbar context already activate/existing for the given PLE item
                    return true;
                }
                TryGetOrCreateContext(targetDocument, pleObjectId);
                return true;
            }
            catch (Autodesk.AutoCAD.Runtime.Exception) { }
            catch (OSGeo.MapGuide.MgException) { }
            catch (Exception) { }
            
            return false;
        }

        /// <summary>
        /// The toolbar whose window currently holds the keyboard focus, or null; used to decide
        /// whether focus may be moved back to the main window.
        /// </summary>
        public AcMapLayoutElementToolbar FocusedToolbar
        {
            get
            {
                IntPtr focusedWindow = Extensions.GetFocusedWindow();
                return GetVisibleToolbarWindow(focusedWindow);
            }
        }

        /// <summary>
        /// With no argument it registers the MDI active document; a null result ends the call.
        /// Contexts are created first, then drawing and print-layout-service handlers are attached.
        /// </summary>
        private void RegisterDocument(Document targetDocument = null)
        {
            if (null == targetDocument)
            {
                targetDocument = AcDbContext.DocumentManager.MdiActiveDocument;
            }
            if (null == targetDocument)
            {
                return;
            }

            Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar> toolbarsPerPleId = null;
            // An empty per-document map is added even when no element gets a toolbar, so the
            // document counts as registered.
            if (!toolbarsPerDocument.TryGetValue(targetDocument, out toolbarsPerPleId))
            {
                toolbarsPerPleId = new Dictionary<AcDb.ObjectId, AcMapLayoutElementToolbar>();
                toolbarsPerDocument.Add(targetDocument, toolbarsPerPleId);
            }

            TryCreateContexts(targetDocument);
            AttachDrawingEventHandlers(targetDocument, true);
            AttachPleServiceEventHandlers(targetDocument, true);
        }

        /// <summary>
        /// Releases a drawing's toolbars and detaches its handlers; each step swallows its own
        /// failures so the document entry is still removed at the end.
        /// </summary>
        private void DeregisterDrawing(Document document)
        {
            try
            {
                try
                { Instance.ReleaseToolbars(document); }
                catch (Exception) { }
            }
            finally
            {
                try
                {
                    AttachDrawingEventHandlers(document, false);
                    AttachPleServiceEventHandlers(document, false);
                }
                catch (Exception) { }
            }

            toolbarsPerDocument.Remove(document);
        }

        /// <summary>
        /// Subscribes or unsubscribes the element added and modified handlers on the print layout
        /// service of the drawing's database; no service means nothing to do.
        /// </summary>
        private void AttachPleServiceEventHandlers(Document targetDocument, bool attach)
        {
            if (null == targetDocument)
            {
                return;
            }

            AcMapPrintLayoutService printLayoutService = AcMapPrintLayoutService.GetInstance(targetDocument.Database);
            if (null == printLayoutService)
            {
                return;
            }

            if (attach)
            {
                printLayoutService.PrintLayoutElementAdded += HandleLayoutElementAdded;
                printLayoutService.PrintLayoutElementModified += HandleLayoutElementModified;
                return;
            }

            printLayoutService.PrintLayoutElementAdded -= HandleLayoutElementAdded;
            printLayoutService.PrintLayoutElementModified -= HandleLayoutElementModified;
        }

        /// <summary>
        /// The queue is a set, so an element that is added and then modified several times before
        /// the next idle is processed once.
        /// </summary>
        private void AddPleToWaitingQueue(AcDb.ObjectId pleId)
        {
            pleItemsWatingQueue.Add(pleId);
        }

        /// <summary>
        /// Viewport elements and elements without an object id are ignored; others are only queued,
        /// and HandleApplicationIdling creates their contexts later so this event does not block.
        /// </summary>
        private void HandleLayoutElementModified(object sender, AcMapPrintLayoutElementModifiedEventArgs pArgs)
        {
            MgPrintLayoutElementBase layoutElement = pArgs.Element;
            if (null == layoutElement || layoutElement is AcMapMapViewport)
            {
                return;
            }

            AcDb.ObjectId pleId = layoutElement.GetObjectId();
            if (pleId.IsNull)
            {
                return;
            }

            AddPleToWaitingQueue(pleId);
        }

        /// <summary>
        /// Same filtering and queuing as HandleLayoutElementModified, for newly added elements.
        /// </summary>
        private void HandleLayoutElementAdded(object sender, AcMapPrintLayoutElementEventArgs pArgs)
        {
            MgPrintLayoutElementBase layoutElement = pArgs.Element;
            if (null == layoutElement || layoutElement is AcMapMapViewport)
            {
                return;
            }

            AcDb.ObjectId pleId = layoutElement.GetObjectId();
            if (pleId.IsNull)
            {
                return;
            }

            AddPleToWaitingQueue(pleId);
        }

        /// <summary>
        /// Subclasses or restores the window procedure of a drawing's window, keyed by window
        /// handle in registeredWindowProcedures.
        /// </summary>
        private static void RegisterWindowProc(Document acadDrawing, bool register = true)
        {
            if (null == acadDrawing)
            {
                return;
            }

            IntPtr windowHandle = acadDrawing.Window.Handle;
            // HandleRef ties the drawing object to the handle so the drawing stays reachable for
            // the duration of the native call.
            HandleRef windowHandleRef = new HandleRef(acadDrawing, windowHandle);

            IntPtr previousWindowProc;
            if (!registeredWindowProcedures.TryGetValue(windowHandle, out previousWindowProc))
            {
                previousWindowProc = IntPtr.Zero;
            }

            // Unregistering restores the recorded procedure when one exists and always drops the
            // map entry.
            if (!register)
            {
                if (IntPtr.Zero != previousWindowProc)
                {
                    // restore the original window procedure
                    UnsafeNativeMethods.SetWindowLong(windowHandleRef, GWL_WNDPROC, previousWindowProc);
                }
                registeredWindowProcedures.Remove(windowHandle);
                return;
            }

            // A window already recorded is not subclassed twice, which would record this class's
            // own procedure as the original and make forwarding call itself.
            if (IntPtr.Zero == previousWindowProc)
            {
                IntPtr newWindowProc = Marshal.GetFunctionPointerForDelegate(windowProcCallback);
                // SetWindowLong returns the procedure it replaced; only a non-zero one is
                // recorded, and that entry is what DwgSubClassWindowProc forwards to and what
                // unregistration restores.
                previousWindowProc = UnsafeNativeMethods.SetWindowLong(windowHandleRef, GWL_WNDPROC, newWindowProc);
                if (IntPtr.Zero != previousWindowProc)
                {
                    registeredWindowProcedures[windowHandle] = previousWindowProc;
                }
            }
        }

        /// <summary>
        /// Shared window procedure for every subclassed drawing window: size and move messages
        /// schedule a context refresh for the owning document, then every message is passed on to
        /// the recorded original procedure.
        /// </summary>
        private static IntPtr DwgSubClassWindowProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam)
        {
            if (WM_SIZE == msg || WM_SIZING == msg || WM_WINDOWPOSCHANGING == msg)
            {
                foreach (Document acadDocument in AcDbContext.DocumentManager)
                {
                    if (acadDocument.Window.Handle != hwnd)
                    {
                        continue;
                    }

                    // refresh the toolbar positions once the drawing window has been resized/moved
                    Dispatcher.CurrentDispatcher.BeginInvoke(new Action(() =>
                    {
                        try
                        {
                            // The document can be closed between scheduling and execution, so a
                            // disposed document is skipped.
                            if (acadDocument.IsDisposed)
                            {
                                return;
                            }
                            AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.RefreshContexts(acadDocument);
                        }
                        catch (Exception) { }
                    }));
                    // A window handle belongs to one document, so the search stops at the first
                    // match.
                    break;
                }
            }

            IntPtr originalWindowProc;
            if (!registeredWindowProcedures.TryGetValue(hwnd, out originalWindowProc))
            {
                // Without a recorded original procedure the message is answered with -1 and not
                // passed to any other procedure.
                return new IntPtr(-1);
            }

            HandleRef windowHandleRef = new HandleRef(null, hwnd);
            return UnsafeNativeMethods.CallWindowProc(originalWindowProc, windowHandleRef, msg, wParam, lParam);
        }

        /// <summary>
        /// On attach the paperspace handlers are attached only if a layout view is current;
        /// HandleLayoutSwitched adds or removes them later. On detach both groups are removed.
        /// </summary>
        private void AttachDrawingEventHandlers(Document targetDocument, bool attach)
        {
            if (null == targetDocument)
            {
                return;
            }

            if (attach)
            {
                AttachDrawingRelevantEvents(targetDocument, true);
                AttachPaperspaceRelevantEvents(targetDocument, attach && targetDocument.IsLayoutView());
                return;
            }

            AttachDrawingRelevantEvents(targetDocument, false);
            AttachPaperspaceRelevantEvents(targetDocument, false);
        }

        /// <summary>
        /// For the active drawing the existing contexts are refreshed; for an inactive one its
        /// contexts are deactivated so its toolbars are hidden.
        /// </summary>
        private void HandleViewChanged(object sender, EventArgs e)
        {
            Document document = (Document)sender;
            if (document.IsActive)
            {
                AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.RefreshContexts(document);
                return;
            }

            DeactivateActiveContexts(document);
        }

        /// <summary>
        /// drawingEventsAttached prevents double subscription; detaching only happens if the
        /// handlers were attached.
        /// </summary>
        private void AttachDrawingRelevantEvents(Document targetDocument, bool attachEvents)
        {
            bool eventsAttached = false;
            if (!drawingEventsAttached.TryGetValue(targetDocument, out eventsAttached))
            {
                eventsAttached = false;
            }

            if (attachEvents && !eventsAttached)
            {
                targetDocument.LayoutSwitching += HandleLayoutSwitching;
                targetDocument.LayoutSwitched += HandleLayoutSwitched;
                targetDocument.ViewChanged += HandleViewChanged;
                drawingEventsAttached[targetDocument] = true;
                return;
            }

            if (eventsAttached && !attachEvents)
            {
                targetDocument.LayoutSwitching -= HandleLayoutSwitching;
                targetDocument.LayoutSwitched -= HandleLayoutSwitched;
                targetDocument.ViewChanged -= HandleViewChanged;
                drawingEventsAttached.Remove(targetDocument);
            }
        }

        /// <summary>
        /// Command, selection and window-procedure hooks are only needed in a layout view;
        /// paperspaceEventsAttached keeps them from being attached twice or detached when absent.
        /// </summary>
        private void AttachPaperspaceRelevantEvents(Document targetDocument, bool attachEvents)
        {
            bool eventsAttached;
            if (!paperspaceEventsAttached.TryGetValue(targetDocument, out eventsAttached))
            {
                eventsAttached = false;
            }

            if (attachEvents && !eventsAttached)
            {
                targetDocument.CommandWillStart += HandleCommandWillStart;
                targetDocument.CommandCancelled += HandleCommandEndedAny;
                targetDocument.CommandEnded += HandleCommandEndedAny;
                targetDocument.CommandFailed += HandleCommandEndedAny;
                targetDocument.Editor.PromptForSelectionEnding += HandleSelectingEnding;
                RegisterWindowProc(targetDocument, true);
                paperspaceEventsAttached[targetDocument] = true;
                return;
            }

            if (eventsAttached && !attachEvents)
            {
                targetDocument.CommandWillStart -= HandleCommandWillStart;
                targetDocument.CommandCancelled -= HandleCommandEndedAny;
                targetDocument.CommandEnded -= HandleCommandEndedAny;
                targetDocument.CommandFailed -= HandleCommandEndedAny;
                targetDocument.Editor.PromptForSelectionEnding -= HandleSelectingEnding;
                RegisterWindowProc(targetDocument, false);
                paperspaceEventsAttached.Remove(targetDocument);
            }
        }

        /// <summary>
        /// Stores the element ids of a pickfirst selection made in a layout view while no command
        /// runs, creates contexts for them and raises PleSelectionChanged when the selection
        /// changed.
        /// </summary>
        private void HandleSelectingEnding(object sender, PromptForSelectionEndingEventArgs e)
        {
            Document document = ((Editor)sender).Document;

            HashSet<AcDb.ObjectId> previousSelectedPleIds = null;
            selectedPleIdsPerDocument.TryGetValue(document, out previousSelectedPleIds);
            // The previous set is removed first, so any early return below leaves the document
            // with no stored selection.
            selectedPleIdsPerDocument.Remove(document);

            HashSet<AcDb.ObjectId> newSelectedPleIds = null;
            try
            {
                if (!document.IsLayoutView())
                {
                    return;
                }
                // Only the pickfirst selection of an idle editor counts; selections made for a
                // command prompt are ignored.
                if (SelectionFlags.PickfirstSet != e.Flags)
                {
                    return;
                }
                if (!string.IsNullOrWhiteSpace(document.CommandInProgress))
                {
                    return;
                }

                // Keeps only the object ids whose entity is a print layout element.
                var currentSelectedPleIds = new HashSet<AcDb.ObjectId>(e.Selection.GetObjectIds().Where(
                                        x => Utils.IsExpectedElementType<MgPrintLayoutElementBase>(x, null)));
                newSelectedPleIds = currentSelectedPleIds;
                selectedPleIdsPerDocument[document] = newSelectedPleIds;

                // The rebuild check overrides the default skip of viewport-linked elements, so
                // every selected element gets a context.
                TryCreateContexts(document, x => currentSelectedPleIds.Contains(x.GetObjectId()));
            }
            finally
            {
                // Raised when either set is null or the sets differ. Example: previous {A} and new
                // {A} raise nothing; previous {A} with an early return leaves new null and raises
                // the event; a first selection has no previous set and always raises it.
                if (null == previousSelectedPleIds || null == newSelectedPleIds
                    || !newSelectedPleIds.SetEquals(previousSelectedPleIds))
                {
                    OnPleSelectionChanged(new EventArgs());
                }
            }

            // give the focus back to the window owning it unless it is one of our toolbars
            IntPtr focusedWindow = Extensions.GetFocusedWindow();
            // Reached only when no early return happened, since a return inside try skips code
            // after the finally block.
            if (focusedWindow.IsValidWindowHandle() && null == GetVisibleToolbarWindow(focusedWindow))
            {
                Extensions.SetFocusAsynch(focusedWindow);
            }
        }

        /// <summary>
        /// Paperspace handlers follow the switch between model and layout views; contexts are
        /// created only for an active drawing that is now in a layout view.
        /// </summary>
        private void HandleLayoutSwitched(object sender, LayoutSwitchedEventArgs e)
        {
            Document document = (Document)sender;
            bool isLayoutView = document.IsLayoutView();
            AttachPaperspaceRelevantEvents(document, isLayoutView);
            if (!isLayoutView || !document.IsActive)
            {
                return;
            }

            TryCreateContexts(document);
        }

        /// <summary>
        /// All active contexts of the drawing are deactivated before the layout changes, so
        /// toolbars of the old layout do not stay shown.
        /// </summary>
        private void HandleLayoutSwitching(object sender, LayoutSwitchingEventArgs e)
        {
            Document document = (Document)sender;
            DeactivateActiveContexts(document);
        }

        /// <summary>
        /// Deactivates all contexts of the drawing when a command starts and, if any were
        /// deactivated, stores their element ids on the registry for HandleCommandEndedAny.
        /// </summary>
        private void HandleCommandWillStart(object sender, CommandEventArgs e)
        {
            Document document = (Document)sender;
            // DeactivateActiveContexts returns a filled list, so the deactivation has already
            // happened when the lookup is built.
            ILookup<AcDb.ObjectId, AcDb.ObjectId> deactivatedToolbars =
                                    DeactivateActiveContexts(document).ToLookup(x => x);
            if (0 == deactivatedToolbars.Count)
            {
                return;
            }

            // remember the deactivated toolbars to restore them once the command has ended
            Extensions.AttachObject<AcMapLayoutToolbarRegistry, ILookup<AcDb.ObjectId, AcDb.ObjectId>>(
                                    this, deactivatedToolbars, false);
        }

        /// <summary>
        /// After a cancelled, ended or failed command in a layout view, contexts are recreated for
        /// elements not linked with a viewport and for linked ones that were deactivated at command
        /// start.
        /// </summary>
        private void HandleCommandEndedAny(object sender, CommandEventArgs e)
        {
            Document document = (Document)sender;
            if (!document.IsLayoutView())
            {
                return;
            }

            ILookup<AcDb.ObjectId, AcDb.ObjectId> deactivatedToolbars = null;
            Extensions.TryGetAttachables<AcMapLayoutToolbarRegistry, ILookup<AcDb.ObjectId, AcDb.ObjectId>>(
                                    this, ref deactivatedToolbars, true);

            // Example: a viewport-linked element whose toolbar was active before the command is in
            // the lookup and gets its context back; a linked element that had no context stays
            // without one. With no stored lookup only unlinked elements are restored.
            TryCreateContexts(document, x => !x.IsLinkedWithViewport()
                                    || (null != deactivatedToolbars && deactivatedToolbars.Contains(x.GetObjectId())));
        }

        /// <summary>
        /// Static so Startup and TearDown can call it around the singleton's lifetime; it
        /// subscribes and unsubscribes the handlers of singletonRegistry, which must be set at that
        /// moment.
        /// </summary>
        private static void AttachAcadEventHandler(bool attach)
        {
            if (attach)
            {
                if (!acadEventsAttached)
                {
                    AcDbContext.DocumentManager.DocumentCreated += singletonRegistry.HandleDocumentCreated;
                    AcDbContext.DocumentManager.DocumentToBeDestroyed += singletonRegistry.HandleDocumentToBeDestroyed;
                    AcDbContext.DocumentManager.DocumentToBeDeactivated += singletonRegistry.HandleDocumentToBeDeactivated;
                    AcDbContext.DocumentManager.DocumentActivated += singletonRegistry.HandleDocumentActivated;
                    AcDbContext.Idle += singletonRegistry.HandleApplicationIdling;
                    acadEventsAttached = true;
                }
                return;
            }

            if (acadEventsAttached)
            {
                AcDbContext.DocumentManager.DocumentCreated -= singletonRegistry.HandleDocumentCreated;
                AcDbContext.DocumentManager.DocumentToBeDestroyed -= singletonRegistry.HandleDocumentToBeDestroyed;
                AcDbContext.DocumentManager.DocumentToBeDeactivated -= singletonRegistry.HandleDocumentToBeDeactivated;
                AcDbContext.DocumentManager.DocumentActivated -= singletonRegistry.HandleDocumentActivated;
                AcDbContext.Idle -= singletonRegistry.HandleApplicationIdling;
                acadEventsAttached = false;
            }
        }

        /// <summary>
        /// Creates or refreshes the context of a highlighted element, unless a command runs, the
        /// editor is busy or the element is a viewport; any failure is swallowed.
        /// </summary>
        private void HandleElementHighlighted(object sender, LayoutElementHighlightedEventArgs e)
        {
            AcDb.ObjectId elementId = e.ElementObjectId;
            Document document = e.Document;
            try
            {
                if (!string.IsNullOrWhiteSpace(document.CommandInProgress) || !document.Editor.IsQuiescent)
                {
                    return;
                }

                MgPrintLayoutElementBase layoutElement = elementId.GetPrintLayoutElement<MgPrintLayoutElementBase>();
                if (null == layoutElement || layoutElement is AcMapMapViewport)
                {
                    return;
                }

                // keep the focus in the main window unless a toolbar owns it
                using (null == FocusedToolbar ? new WindowFocusReset(AcDbContext.MainWindow.Handle) : null)
                {
                    TryGetOrCreateContext(document, elementId);
                }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Registers each new drawing; failures are swallowed so document creation is not
        /// disturbed.
        /// </summary>
        private void HandleDocumentCreated(object sender, DocumentCollectionEventArgs e)
        {
            try
            { RegisterDocument(e.Document); }
            catch (Exception) { }
        }

        /// <summary>
        /// Releases the drawing's toolbars and detaches its handlers before it goes away.
        /// </summary>
        private void HandleDocumentToBeDestroyed(object sender, DocumentCollectionEventArgs e)
        {
            DeregisterDrawing(e.Document);
        }

        private void HandleDocumentToBeDeactivated(object sender, DocumentCollectionEventArgs e)
        {
            // Passes a null document, leaving it to GetActiveContexts which contexts are
            // deactivated.
            DeactivateActiveContexts(null);
        }

        /// <summary>
        /// TryCreateContexts returns early unless the activated drawing is in a layout view.
        /// </summary>
        private void HandleDocumentActivated(object sender, DocumentCollectionEventArgs e)
        {
            Document activatedDocument = e.Document;
            if (null == activatedDocument)
            {
                return;
            }

            TryCreateContexts(activatedDocument);
        }

        /// <summary>
        /// Processes queued elements on application idle; when there is no active drawing in a
        /// layout view the queue is kept for a later idle. Example: queue {A, B} while model space
        /// is active stays {A, B}.
        /// </summary>
        private void HandleApplicationIdling(object sender, EventArgs e)
        {
            if (0 == pleItemsWatingQueue.Count)
            {
                return;
            }

            Document activeDocument = Utils.ActiveDocument;
            if (null == activeDocument || !activeDocument.IsLayoutView())
            {
                return;
            }

            // The queue is copied and cleared before processing, so elements queued during
            // processing wait for the next idle instead of changing the set being enumerated.
            var pendingPleIds = new HashSet<AcDb.ObjectId>(pleItemsWatingQueue);
            pleItemsWatingQueue.Clear();
            foreach (AcDb.ObjectId pleId in pendingPleIds)
            {
                ProcessPleItem(pleId);
            }

            // Raised only after a non-empty queue was processed.
            OnIdle(new EventArgs());
        }

        /// <summary>
        /// Static event; its sender is the registry type, not an instance.
        /// </summary>
        public static event EventHandler<EventArgs> Idle;
        private static void OnIdle(EventArgs eventArgs)
        {
            // The local copy keeps a handler removed between the null check and the call from
            // causing a null invocation.
            var localCopy = Idle;
            if (null == localCopy)
            {
                return;
            }

            localCopy(typeof(AcMapLayoutToolbarRegistry), eventArgs);
        }

        /// <summary>
        /// Static event but raised with the registry instance as sender.
        /// </summary>
        public static event EventHandler<EventArgs> PleSelectionChanged;
        private void OnPleSelectionChanged(EventArgs eventArgs)
        {
           var localCopy = PleSelectionChanged;
           if (null == localCopy)
           {
               return;
           }

           localCopy(this, eventArgs);
        }

        /// <summary>
        /// Deactivates the active contexts of the document, optionally only those whose element id
        /// passes the callback, and returns the ids of contexts that were deactivated without an
        /// exception. The list is built eagerly, so callers that ignore the result still
        /// deactivate.
        /// </summary>
        private IEnumerable<AcDb.ObjectId>
            DeactivateActiveContexts(Document document,
                                    Func<AcDb.ObjectId, bool> toDeactivateCallback = null)
        {
            var toolbarsDeactivated = new List<AcDb.ObjectId>();
            // leave it to the toolbar to decide whether deactiviation is possible
            HashSet<AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>>
                            currentContexts = AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.GetActiveContexts(document);
            AcDb.ObjectId contextsObjectId;
            foreach (AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>
                        currentContext in currentContexts)
            {
                try
                {
                    contextsObjectId = currentContext.ContexedObservable.PrintLayoutObjectId;
                    if (null != toDeactivateCallback && !toDeactivateCallback(contextsObjectId))
                    { continue; }

                    // A context whose deactivation throws is skipped and its id is not reported.
                    currentContext.Deactivate();
                }
                catch (Exception)
                {
                    continue;
                }
                toolbarsDeactivated.Add(contextsObjectId);
            }

            return toolbarsDeactivated;
        }

        /// <summary>
        /// Create the app contexts for the layout elements of the current layout of the given document.
        /// Without a rebuild check only the layout elements not linked with a viewport are considered.
        /// </summary>
        /// <returns>a list of the new created contexts</returns>
        private IEnumerable<AcMapLayoutToolbarContext> TryCreateContexts(Document targetDocument,
            Func<MgPrintLayoutElementBase, bool> rebuildCheck = null)
        {
            var newContexts = new List<AcMapLayoutToolbarContext>();
            if (null == targetDocument)
            {
                return newContexts;
            }

            if (!targetDocument.IsLayoutView())
            {
                return newContexts;
            }

            try
            {
                AcDb.ObjectId currentLayoutId = Utils.GetCurrentLayoutId(targetDocument.Database);
                // A null print layout for the current layout makes the loop throw, which is caught
                // below and yields the list built so far.
                var currentLayout = AcMapPrintLayoutService.GetPrintLayoutForLayout(currentLayoutId);

                AcDb.ObjectId pleId;
                AcMapLayoutToolbarContext newOrExistingContext;

                foreach (MgPrintLayoutElementBase mapLayoutObject in currentLayout.Elements)
                {
                    var pleMapViewport = mapLayoutObject as AcMapMapViewport;
                    if (null != pleMapViewport)
                        continue;

                    // A given rebuild check replaces the viewport-link filter, so it alone decides
                    // which elements are included.
                    if (null != rebuildCheck)
                    {
                        if (!rebuildCheck(mapLayoutObject))
                            continue;
                    }
                    else if (mapLayoutObject.IsLinkedWithViewport())
                    {
                        // create toolbars for non viewport related layout elements only
                        continue;
                    }

                    pleId = mapLayoutObject.GetObjectId();
                    if (pleId.IsNull)
                    {
                        continue;
                    }

                    newOrExistingContext = TryGetOrCreateContext(targetDocument, pleId);
                    newContexts.Add(newOrExistingContext);
                }
            }
            catch (Exception)
            { }

            return newContexts;
        }

        /// <summary>
        /// Linear search of the document's active contexts for one whose observable holds the
        /// element id.
        /// </summary>
        private bool HasContext(Document activeDocument,
                                AcDb.ObjectId layoutElementId)
        {
            HashSet<AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>>
                            currentContexts = AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.GetActiveContexts(activeDocument);

            AcMapLayoutToolbarContext targetContext = (AcMapLayoutToolbarContext)currentContexts.FirstOrDefault(
                                                x => x.ContexedObservable.PrintLayoutObjectId == layoutElementId);
            return (null != targetContext);
        }

        /// <summary>
        /// Returns the context of the element, creating it if needed; for a context that already
        /// existed, refresh raises the interaction event on its observable. The context is returned
        /// even when its activation failed.
        /// </summary>
        private AcMapLayoutToolbarContext TryGetOrCreateContext(Document targetDocument,
                                          AcDb.ObjectId layoutElementId, bool refresh = true)
        {
            bool toolbarContextCreated;
            AcMapLayoutToolbarContext newOrExistingContext = null;

            if (TryGetOrCreateContext(targetDocument, layoutElementId, out newOrExistingContext,
                                                out toolbarContextCreated) && !toolbarContextCreated)
            {
                if (refresh)
                {
                    // raises an event which will refresh contents in an existing toolbar window (if already created)
                    newOrExistingContext.ContexedObservable.RaiseEvent(
                                    x => x.InteractionToBeStartedDelegate,
                                    new AcMapLayoutElementInteractionHookEventArgs());
                }
            }

            return newOrExistingContext;
        }

        /// <summary>
        /// Returns true when a context already exists or a new one was activated; newlyCreated is
        /// true whenever a context was constructed, even if Activate returned false.
        /// </summary>
        private bool TryGetOrCreateContext(Document targetDocument, AcDb.ObjectId layoutElementId,
                                out AcMapLayoutToolbarContext newOrExistingContext, out Boolean newlyCreated)
        {
            newlyCreated = false;
            newOrExistingContext = null;

            // Null document, null element id or a drawing not in a layout view return false with
            // both out values at their defaults.
            if (null == targetDocument) { return false; }
            if (layoutElementId.IsNull) { return false; }
            if (!targetDocument.IsLayoutView())
            {
                return false;
            }

            HashSet<AcMapToolbarActivationContext
                <AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>>
                                    currentContexts = AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.GetActiveContexts(targetDocument);

            newOrExistingContext = (AcMapLayoutToolbarContext)currentContexts.FirstOrDefault(
                                                x => x.ContexedObservable.PrintLayoutObjectId == layoutElementId);
            if (null != newOrExistingContext)
            {
                // create_if_needed: already existing, all done
                return true;
            }

            AcMapLayoutElementToolbar toolbar;
            // Gets or creates the element's toolbar in toolbarsPerDocument, which also registers
            // the document if it had no entry yet.
            if (!TryGetToolbar(targetDocument, layoutElementId, out toolbar))
            {
                return false;
            }

            newOrExistingContext = new AcMapLayoutToolbarContext(targetDocument, toolbar);
            bool activated = newOrExistingContext.Activate();
            newlyCreated = true;
            return activated;
        }

        /// <summary>
        /// Selection of the active drawing as a copy; empty when no drawing is active.
        /// </summary>
        public HashSet<AcDb.ObjectId> SelectedPles
        { get { return GetSelectedPle(Utils.ActiveDocument); } }

        /// <summary>
        /// Returns a copy, or an empty set for a null or unknown document, so callers can change
        /// the result without touching the stored selection.
        /// </summary>
        public HashSet<AcDb.ObjectId> GetSelectedPle(Document document)
        {
            if (null == document)
            {
                return new HashSet<AcDb.ObjectId>();
            }

            HashSet<AcDb.ObjectId> currentSelectedPles = null;
            if (!selectedPleIdsPerDocument.TryGetValue(document, out currentSelectedPles))
            {
                return new HashSet<AcDb.ObjectId>();
            }
            return new HashSet<AcDb.ObjectId>(currentSelectedPles);
        }
    }
}
