/*
 * AcMapMiniToolbar<T> wraps a floating toolbar window bound to one observable layout item. The
 * item's InteractionToBeStarted and InteractionToBeEnded events drive Visible, which places the
 * window beside the item's bounds on screen. Mouse, focus, location and visibility events from the
 * window become PropertyChanged notifications, and each of these then calls OnSettingUiState.
 * AcMapLayoutElementToolbar supplies the screen point from the maximum corner of the item's
 * bounds, installs a control button as the window's content the first time it is shown, and maps
 * its UiState onto the button's visual states. Dispose, or disposal of the item, detaches
 * handlers, closes the window and drops references, after which getters return fixed defaults.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Controls.Primitives;

using Autodesk.AutoCAD.Windows;
using Application = Autodesk.AutoCAD.ApplicationServices.Application;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Toolbar for a print layout element, whose window content is a control button chosen by the
    /// element's type.
    /// </summary>
    public class AcMapLayoutElementToolbar: AcMapMiniToolbar<AcMapLayoutElementToolbarObservable>
    {
        public AcMapLayoutElementToolbar(AcMapLayoutElementToolbarObservable toolbarObservable)
            : base(toolbarObservable)
        {
        }

        /// <summary>
        /// The button is placed in the window before subscribers to FirstRealization are notified,
        /// so they already find it as the window's child.
        /// </summary>
        protected override void OnFirstRealization(AcMapToolbarWindowRealizationEventArgs eventArgs)
        {
            InitializePleControlButton(eventArgs.Toolbar);
            base.OnFirstRealization(eventArgs);
        }

        /// <summary>
        /// Converts the maximum corner of the item's geometric bounds to a screen point. Missing
        /// bounds, or any exception from the conversion, yield null; GetToolbarPosition then gives
        /// no position, and Visible = true leaves the window unchanged.
        /// </summary>
        protected override Point? OnGetCurrentScreenPosition()
        {
            Point? retVal;
            try
            {
                var currentMaxPt = ToolbarObservable.GeometricBounds;
                if (!currentMaxPt.HasValue)
                {
                    return null;
                }
                var maxPt = currentMaxPt.Value.MaxPoint;
                retVal = ManagedInternal.Paperspace.PaperspaceUtil.GetScreenPosition(maxPt.X, maxPt.Y);
            }
            catch
            {
                return null;
            }
            return retVal;
        }

        /// <summary>
        /// An element whose type resolves to Unknown gets no button, so ControlButton later returns
        /// null and UiState changes are not applied. Unchecking the button raises a MouseOver
        /// change, which runs OnSettingUiState again.
        /// </summary>
        private void InitializePleControlButton(AcMapMiniToolbarWindow parentToolbarWindow)
        {
            var layoutElementOid = ToolbarObservable.PrintLayoutObjectId;
            OSGeo.MapGuide.MgPrintLayoutElementBase layoutElement;

            var elementType = layoutElementOid.GetElementType(out layoutElement);
            if (PrintLayoutElementType.Unknown == elementType) return;

            var pleImageDefault = new AcMapLayoutElementControlButton(elementType, ToolbarObservable);
            parentToolbarWindow.Child = pleImageDefault;
            pleImageDefault.btnDefault.Unchecked += HandleButtonUnchecked;
        }

        /// <summary>
        /// Last state applied to the button; null until the first one is applied.
        /// </summary>
        private AcMapLayoutToolbarUiState? lastChangedUiState = null;
        /// <summary>
        /// Checks run in priority order: a hidden window is Hidden, then a mouse over it gives
        /// Visible, then warnings on the item give IconOnly, and any other case is SemiTransparent.
        /// This getter never yields Unknown.
        /// </summary>
        public AcMapLayoutToolbarUiState UiState
        {
            get
            {
                if (!Visible)
                {
                    return AcMapLayoutToolbarUiState.Hidden;
                }
                if (IsMouseOver) 
                {
                    return AcMapLayoutToolbarUiState.Visible;
                }
                if (ToolbarObservable.HasWarnings)
                {
                    return AcMapLayoutToolbarUiState.IconOnly;
                }
                return AcMapLayoutToolbarUiState.SemiTransparent;
            }
        }

        public AcMapLayoutElementControlButton ControlButton
        {
            get
            {
                if (!VerifyAccessibility()) return null;
                return ToolbarWindow.Child as AcMapLayoutElementControlButton;
            }
        }

        /// <summary>
        /// Hidden and Unknown are neither applied nor recorded, and a state equal to the last
        /// applied one is skipped. So a toolbar that was SemiTransparent, is hidden and is then
        /// shown again as SemiTransparent makes no GoToState call. The enum member's name is used
        /// as the visual state name, and GoToState finds a state only if the button's template
        /// defines one with that name.
        /// </summary>
        protected override void OnSettingUiState()
        {
            var currentUiState = this.UiState;
            if (AcMapLayoutToolbarUiState.Hidden == currentUiState || AcMapLayoutToolbarUiState.Unknown == currentUiState)
            {
                return;
            }
            if (lastChangedUiState.HasValue && currentUiState == lastChangedUiState)
            {
                return;
            }
            lastChangedUiState = currentUiState;
            var stateName = Enum.GetName(typeof(AcMapLayoutToolbarUiState), currentUiState);
            var controlButton = ControlButton;
            if (null == controlButton) return;
            VisualStateManager.GoToState(controlButton.btnDefault, stateName, false);
        }

        private void HandleButtonUnchecked(object sender, RoutedEventArgs e)
        {
            OnPropertyChanged(new PropertyChangedEventArgs(AcMapMiniToolbar<AcMapLayoutElementToolbarObservable>.MouseOverProperty.Name));
        }
    }

    public abstract class AcMapMiniToolbar<T>: 
        DependencyObject, IDisposable, INotifyPropertyChanged
        where T : AcMapGeomObjectToolbarObservable
    {
        #region Variables

        public static readonly DependencyProperty VisibleProperty = DependencyProperty.Register("Visible",
            typeof(bool), typeof(AcMapMiniToolbar<T>), new PropertyMetadata(false));

        private const string VisibleName = "Visible";

        public static readonly DependencyProperty ToolbarAttachmentPointProperty = DependencyProperty.Register("ToolbarAttachmentPoint",
            typeof(AcMapToolbarAttachment), typeof(AcMapMiniToolbar<T>),
            new PropertyMetadata(AcMapToolbarAttachment.LeftBottom));

        private const string ToolbarAttachmentPointName = "ToolbarAttachmentPoint";


        public static readonly DependencyProperty ObservableAttachmentPointProperty = DependencyProperty.Register("ObservableAttachmentPoint",
            typeof(AcMapToolbarAttachment), typeof(AcMapMiniToolbar<T>),
            new PropertyMetadata(AcMapToolbarAttachment.RightTop));

        private const string ObservableAttachmentPointName = "ObservableAttachmentPoint";

        public static readonly DependencyProperty ScreenPositionProperty = DependencyProperty.Register("ScreenPosition",
            typeof(Point), typeof(AcMapMiniToolbar<T>),
            new PropertyMetadata(new Point(double.NaN, double.NaN)));

        private const string ScreenPositionName = "ScreenPosition";

        /// <summary>
        /// Its Name, "MouseOver", is the property name raised whenever the mouse or focus state may
        /// have changed.
        /// </summary>
        public static readonly DependencyProperty MouseOverProperty = DependencyProperty.Register("MouseOver",
            typeof(bool), typeof(AcMapMiniToolbar<T>));

        private const string MouseOverName = "MouseOver";

        /// <summary>
        /// Backing delegates for the public events; they are changed only through the
        /// compare-and-swap accessors below and are cleared on dispose.
        /// </summary>
        private event EventHandler Disposed_;

        private event PropertyChangedEventHandler PropertyChanged_;

        private event EventHandler<AcMapToolbarWindowRealizationEventArgs> FirstRealization_;

        private AcMapToolbarAttachment toolbarAttachmentPoint = AcMapToolbarAttachment.LeftBottom;
        private AcMapToolbarAttachment obseravbleAttachmentPoint = AcMapToolbarAttachment.RightTop;
        /// <summary>
        /// Created without thread safety; AttachWindowEventHandler reads Value, so the constructor
        /// already creates the window.
        /// </summary>
        private Lazy<AcMapMiniToolbarWindow> toolbarWindow = new Lazy<AcMapMiniToolbarWindow>(false);

        /// <summary>
        /// windowIsClosing mutes the window event handlers once closing begins; windowShown marks
        /// the first ShowModelessWindow call and windowClosed a Close that did not throw.
        /// </summary>
        private bool windowIsClosing = false;
        private bool windowClosed = false;
        private bool windowShown = false;

        private T itemToolbarToolbarObservableItem;
        private volatile bool disposed = false;
        private bool observableDeleted = false;
        /// <summary>
        /// True only while the Visible setter runs, and it suppresses every PropertyChanged
        /// notification for that time.
        /// </summary>
        private bool settingVisibility = false;
        #endregion

        #region Constructors/Destructor

        #region Statics

        /// <summary>
        /// Screen-to-logical scale factors, NaN until the ScreenPosition setter first works them
        /// out. Because they are static in a generic class, one pair is cached for each T.
        /// </summary>
        private static double screen2LogicalX = double.NaN;
        private static double screen2LogicalY = double.NaN;

        #endregion

        /// <summary>
        /// A null observable is rejected because the positioning and interaction paths all read it.
        /// </summary>
        protected AcMapMiniToolbar(T itemToolbarToolbarObservableItemArg)
        {
            if (null == itemToolbarToolbarObservableItemArg)
            {
                throw new ArgumentNullException("itemToolbarToolbarObservableItemArg");
            }

            this.itemToolbarToolbarObservableItem = itemToolbarToolbarObservableItemArg;
            AttachAllEventHandlers(true);
        }

        /// <summary>
        /// The finalizer passes false, which returns at once, so no managed cleanup runs on the
        /// finalizer thread.
        /// </summary>
        ~AcMapMiniToolbar()
        {
            Dispose(false);
        }
        #endregion

        #region IDisposable Members

        /// <summary>
        /// Teardown order: item and window handlers are detached first, so events raised while the
        /// window closes no longer reach this object. Then outside subscribers are dropped, the
        /// window is closed and references are cleared.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposing) return;
            
            AttachAllEventHandlers(false);

            ForceDetachIncomingHandlers();

            CloseWindow();

            UnsetInstanceVariables();
        }

        /// <summary>
        /// disposed is set only after Dispose(true), so the accessibility checks still pass during
        /// teardown; a second call returns at once. The Disposed handlers are cleared and
        /// finalization is suppressed even if a handler throws.
        /// </summary>
        public void Dispose()
        {
            if (disposed) return;
            Dispose(true);
            disposed = true;
            try
            {
                OnDisposed(new EventArgs());
            }
            finally
            {
                Disposed_ = null;
                GC.SuppressFinalize(this);
            }
            GC.KeepAlive(this);
        }

        public event EventHandler Disposed
        {
            add
            {
                EventHandler p;
                EventHandler e = this.Disposed_;
                // Lock-free add: the combined delegate is stored only if the field still holds the
                // value read, otherwise the loop retries with the newer value. The remove accessor
                // and the other two events use the same loop.
                do
                {
                    p = e;
                    EventHandler x = (EventHandler)Delegate.Combine(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.Disposed_, x, p);
                }
                while (e != p);
            }
            remove
            {
                EventHandler p;
                EventHandler e = this.Disposed_;
                do
                {
                    p = e;
                    EventHandler x = (System.EventHandler)Delegate.Remove(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.Disposed_, x, p);
                }
                while (e != p);
            }
        }

        protected virtual void OnDisposed(EventArgs eventArgs)
        {
            
            // Copied to a local so that another thread changing or clearing the field after the
            // null check cannot lead to a call on null.
            var handler = this.Disposed_;
            if (null == handler)
            {
                return;
            }
            handler(this, eventArgs);
        }

        public bool IsDisposed
        {
            get { return disposed; }
        }
        #endregion

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                PropertyChangedEventHandler p;
                PropertyChangedEventHandler e = this.PropertyChanged_;
                do
                {
                    p = e;
                    PropertyChangedEventHandler x = (System.ComponentModel.PropertyChangedEventHandler)Delegate.Combine(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.PropertyChanged_, x, p);
                }
                while (e != p);
            }
            remove
            {
                PropertyChangedEventHandler p;
                PropertyChangedEventHandler e = this.PropertyChanged_;
                do
                {
                    p = e;
                    PropertyChangedEventHandler x = (System.ComponentModel.PropertyChangedEventHandler)Delegate.Remove(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.PropertyChanged_, x, p);
                }
                while (e != p);
            }
        }

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs eventArgs)
        {
            if (null == eventArgs)
            {
                throw new ArgumentNullException("eventArgs");
            }

            // While the Visible setter runs, notifications from its own steps, such as setting
            // ScreenPosition or the window's visibility change, are dropped; the setter raises
            // Visible and ScreenPosition itself once it is done. After subscribers are told,
            // OnSettingUiState lets a derived class refresh its look.
            if (settingVisibility)
            {
                return;
            }
            this.OnEvent(PropertyChanged_, eventArgs);
            OnSettingUiState();
        }
        #endregion

        #region Properties

        /// <summary>
        /// After dispose the getter returns the same value the field starts with, and the setter
        /// does nothing.
        /// </summary>
        public AcMapToolbarAttachment ObservableAttachmentPoint
        {
            get
            {
                if (!VerifyAccessibility()) return AcMapToolbarAttachment.RightTop;
                return this.obseravbleAttachmentPoint;
            }
            set
            {
                if (!VerifyAccessibility()) return;
                this.obseravbleAttachmentPoint = value;
                OnPropertyChanged(new PropertyChangedEventArgs(ObservableAttachmentPointName));
            }
        }

        public AcMapToolbarAttachment ToolbarAttachmentPoint
        {
            get
            {
                if (!VerifyAccessibility()) return AcMapToolbarAttachment.LeftBottom;
                return this.toolbarAttachmentPoint;
            }
            set
            {
                if (!VerifyAccessibility()) return;
                this.toolbarAttachmentPoint = value;
                OnPropertyChanged(new PropertyChangedEventArgs(ToolbarAttachmentPointName));
            }
        }

        public Point ScreenPosition
        {
            get
            {
                if (!VerifyAccessibility()) return new Point(0d, 0d);
                return new Point(this.toolbarWindow.Value.Left, this.toolbarWindow.Value.Top);
            }
            set
            {
                if (!VerifyAccessibility()) return;
                // Coordinates that fail IsValid leave the window where it is and raise nothing.
                if (!value.X.IsValid() || !value.Y.IsValid())
                {
                    return;
                }

                // The scale is worked out once and cached. If Utils.GetWpfWindowScaling fails, 1
                // is cached, and since 1 is valid it is not asked again.
                if (!AcMapMiniToolbar<T>.screen2LogicalX.IsValid() || !AcMapMiniToolbar<T>.screen2LogicalY.IsValid())
                {
                    double currentScreen2LogicalX;
                    double currentScreen2LogicalY;
                    if (Utils.GetWpfWindowScaling(out currentScreen2LogicalX, out currentScreen2LogicalY))
                    {
                        AcMapMiniToolbar<T>.screen2LogicalX = currentScreen2LogicalX;
                        AcMapMiniToolbar<T>.screen2LogicalY = currentScreen2LogicalY;
                    }
                    else
                    {
                        AcMapMiniToolbar<T>.screen2LogicalX = 1d;
                        AcMapMiniToolbar<T>.screen2LogicalY = 1d;
                    }
                }
                // Screen coordinates are divided by the scale to get WPF logical units: with a
                // scale of 1.5, X = 300 puts the window's Left at 200.
                this.toolbarWindow.Value.Left = value.X / AcMapMiniToolbar<T>.screen2LogicalX;
                this.toolbarWindow.Value.Top = value.Y / AcMapMiniToolbar<T>.screen2LogicalY;
                OnPropertyChanged(new PropertyChangedEventArgs(ScreenPositionName));
            }
        }

        public bool IsMouseOver
        {
            get
            {
                if (!VerifyAccessibility()) return false;
                return this.toolbarWindow.Value.IsMouseOver;
            }
        }

        public bool Visible
        {
            get
            {
                if (!VerifyAccessibility()) return false;
                return Visibility.Visible == this.toolbarWindow.Value.Visibility;
            }
            set
            {
                if (!VerifyAccessibility()) return;
                // Showing needs a target position first. If none is found, the setter returns
                // inside the try, the finally clears settingVisibility and no PropertyChanged is
                // raised.
                try
                {
                    this.settingVisibility = true;
                    Point? toolbarTargetPosition = null;
                    if (value)
                    {
                        toolbarTargetPosition = GetToolbarPosition();
                        if (!toolbarTargetPosition.HasValue || !toolbarTargetPosition.Value.IsValid())
                        {
                            return;
                        }
                    }

                    // A WindowFocusReset is created only when no toolbar in the registry has
                    // focus; otherwise the using block holds null.
                    using (WindowFocusReset windowFocusReset = AcMapLayoutToolbarRegistry.Instance.FocusedToolbar == null ? new WindowFocusReset(Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle) : null)
                    {
                        // The first time the window is shown, FirstRealization runs before the
                        // position is set, and the window is then shown modelessly over the main
                        // window. Hiding a window that was never shown only disables the focus
                        // reset.
                        if (false == windowShown)
                        {
                            if (value)
                            {
                                OnFirstRealization(new AcMapToolbarWindowRealizationEventArgs(this.ToolbarObservable, this.toolbarWindow.Value));
                                this.ScreenPosition = toolbarTargetPosition.Value;
                                Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModelessWindow(Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle, this.toolbarWindow.Value, false);
                                windowShown = true;
                            }
                            else
                            {
                                if (null != windowFocusReset)
                                {
                                    windowFocusReset.Disable();
                                }
                            }
                        }
                        else
                        {
                            // Once the window has been shown, the focus reset stays enabled only
                            // when a window that is not currently visible is being shown; every
                            // other case disables it.
                            if (null != windowFocusReset)
                            {
                                if (value && !this.toolbarWindow.Value.IsVisible)
                                {
                                    //ignore, no op
                                }
                                else
                                {
                                    windowFocusReset.Disable();
                                }
                            }
                            this.toolbarWindow.Value.Visibility = value ? Visibility.Visible : Visibility.Hidden;
                            if (value)
                            {
                                // Passing the position computed above avoids a second
                                // GetToolbarPosition call.
                                UpdateWindowPosition(toolbarTargetPosition);
                            }
                        }
                    }
                }
                finally 
                {
                    this.settingVisibility = false;
                }
                // Raised after settingVisibility is cleared so they are not suppressed;
                // ScreenPosition is raised only when showing.
                OnPropertyChanged(new PropertyChangedEventArgs(VisibleName));
                if (value)
                {
                    OnPropertyChanged(new PropertyChangedEventArgs(ScreenPositionName));
                }
            }
        }

        /// <summary>
        /// The user counts as interacting while the visible toolbar has the mouse over it or while
        /// its control button is checked; a disposed or hidden toolbar never counts.
        /// </summary>
        public bool IsInteracting
        {
            get
            {
                if (!VerifyAccessibility()) return false;
                if (!this.Visible) return false;
                if (this.IsMouseOver) return true;
                AcMapLayoutElementControlButton currentPleButton = this.ToolbarWindow.Child as AcMapLayoutElementControlButton;
                if (null != currentPleButton)
                {
                    return currentPleButton.btnDefault.IsChecked.Value;
                }
                return false;
            }
        }

        public AcMapMiniToolbarWindow ToolbarWindow
        {
            get
            {
                if (!VerifyAccessibility()) return null;
                return this.toolbarWindow.Value;
            }
        }

        public T ToolbarObservable
        {
            get
            {
                if (!VerifyAccessibility()) return default(T);
                return this.itemToolbarToolbarObservableItem; 
            }
        }
        
        #endregion

        #region Private Methods
    
        /// <summary>
        /// On detach the Disposed handler stays attached, so disposing the item still disposes this
        /// toolbar after HandleItemDeleted has run. Removing a handler that is not attached has no
        /// effect, so detaching twice does nothing more.
        /// </summary>
        private void AttachItemEventHandler(bool attach)
        {
            if (this.itemToolbarToolbarObservableItem == null)
            {
                return;
            }
            if (attach)
            {
                this.itemToolbarToolbarObservableItem.Deleted += HandleItemDeleted;
                this.itemToolbarToolbarObservableItem.Disposed += HandleItemDisposed;
                this.itemToolbarToolbarObservableItem.InteractionToBeStarted += HandleInteractionStart;
                this.itemToolbarToolbarObservableItem.InteractionToBeEnded += HandleInteractionStop;
            }
            else
            {
                this.itemToolbarToolbarObservableItem.Deleted -= HandleItemDeleted;
                this.itemToolbarToolbarObservableItem.InteractionToBeStarted -= HandleInteractionStart;
                this.itemToolbarToolbarObservableItem.InteractionToBeEnded -= HandleInteractionStop;
            }
        }

        private void AttachWindowEventHandler(bool attach)
        {
            if (attach)
            {
                this.toolbarWindow.Value.IsVisibleChanged += HandleWindowVisibilityChanged;
                this.toolbarWindow.Value.LocationChanged += HandleWindowLocationChanged;
                this.toolbarWindow.Value.MouseLeave += HandleMouseOverChanged;
                this.toolbarWindow.Value.MouseEnter += HandleMouseOverChanged;
                this.toolbarWindow.Value.LostFocus += HandleLostFocus;
                this.toolbarWindow.Value.Deactivated += HandleLostFocus;
                this.toolbarWindow.Value.Closing += HandleWindowClosing;
            }
            else
            {
                this.toolbarWindow.Value.IsVisibleChanged -= HandleWindowVisibilityChanged;
                this.toolbarWindow.Value.LocationChanged -= HandleWindowLocationChanged;
                this.toolbarWindow.Value.MouseLeave -= HandleMouseOverChanged;
                this.toolbarWindow.Value.MouseEnter -= HandleMouseOverChanged;
                this.toolbarWindow.Value.LostFocus -= HandleLostFocus;
                this.toolbarWindow.Value.Deactivated -= HandleLostFocus;
                this.toolbarWindow.Value.Closing -= HandleWindowClosing;
            }
        }
    
        private void AttachAllEventHandlers(bool attach)
        {
            AttachItemEventHandler(attach);
            AttachWindowEventHandler(attach);
        }

        /// <summary>
        /// Clears outside subscribers to PropertyChanged and FirstRealization; Disposed is cleared
        /// separately in Dispose after it has been raised.
        /// </summary>
        private void ForceDetachIncomingHandlers()
        {
            this.PropertyChanged_ = null;
            this.FirstRealization_ = null;
        }

        private void UnsetInstanceVariables()
        {
            itemToolbarToolbarObservableItem = default(T);
            toolbarWindow = null;
        }

        /// <summary>
        /// Returns (-100, -100) when the document window is minimized or the toolbar would not fit
        /// in the current view. Returns null when the item's screen point, its bounds or a
        /// paperspace screen window for them is missing; only whether that screen window exists is
        /// checked.
        /// </summary>
        private Point? GetToolbarPosition()
        {
            var bMinimized = Autodesk.AutoCAD.Windows.Window.State.Minimized == ToolbarObservable.Document.Window.WindowState;
         
            if (bMinimized)
            {
                return new Point(-100, -100);
            }

            var currentMaxPt = OnGetCurrentScreenPosition();
            if (!currentMaxPt.HasValue)
            {
                return null;
            }

            var currentGeomBounds = ToolbarObservable.GeometricBounds;
            if (!currentGeomBounds.HasValue)
            {
                return null;
            }

            var geomBounds = currentGeomBounds.Value;
            var psBounds = geomBounds.GetPaperspaceScreenWindow();
            if (!psBounds.HasValue)
            {
                return null;
            }
            var newPt = currentMaxPt.Value;
            // The toolbar's top-left corner goes 15 units right of and 15 units above the item's
            // corner: a corner at (400, 300) gives (415, 285).
            newPt.Offset(15, -15);
            System.ValueType obj = null;
            var width = double.NaN;
            var height = double.NaN;
            if (!ManagedInternal.Dwg.DwgViewUtil.GetCurrentViewScreenCoordinates(ref obj, ref width, ref height))
            {
                return null;
            }
            var viewRect = new Rect();
            viewRect.Location = (System.Windows.Point)obj;
            viewRect.Size = new Size(width, height);
            // Both the top-left corner and the far corner (point plus rendered size) must lie in
            // the view. With an 800 by 600 view at (0, 0) and a 200 by 40 toolbar at (415, 285),
            // the far corner (615, 325) fits; a 400-wide toolbar reaches 815 and is sent to (-100,
            // -100).
            if (viewRect.Contains(newPt))
            {
                var renderSize = ToolbarWindow.RenderSize;
                if (!renderSize.IsEmpty) // just in case the ToolbarWindow isn't rendered yet in this event sequence
                {
                    var newPt2 = new System.Windows.Point(newPt.X + renderSize.Width, newPt.Y + renderSize.Height);
                    if (viewRect.Contains(newPt2))
                    {
                        return newPt;
                    }
                }
                else
                {
                    return newPt;
                }
            }
            return new Point(-100, -100);
        }
        
        /// <summary>
        /// Runs only for a window that was shown and not yet closed. windowIsClosing is set before
        /// Close so the handlers ignore events raised while closing; if Close throws, the exception
        /// is swallowed and windowClosed stays false.
        /// </summary>
        private void CloseWindow()
        {
            if (this.windowClosed || !this.windowShown)
            {
                return;
            }
            try
            {
                this.windowIsClosing = true;
                this.toolbarWindow.Value.Close();
                this.windowClosed = true;
            }
            catch 
            { }
        }

        /// <summary>
        /// Disposing the observable disposes this toolbar too.
        /// </summary>
        private void HandleItemDisposed(object sender, EventArgs e)
        {
            Dispose();
        }

        /// <summary>
        /// A deleted item closes the window and stops all event handling, but the toolbar is not
        /// disposed.
        /// </summary>
        private void HandleItemDeleted(object sender, EventArgs e)
        {
            this.observableDeleted = true;
            CloseWindow();
            AttachAllEventHandlers(false);
        }

        private void HandleWindowVisibilityChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            if (this.windowIsClosing)
            {
                return;
            }
            OnPropertyChanged(new PropertyChangedEventArgs(VisibleName));
        }

        private void HandleWindowClosing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            this.windowIsClosing = true;
        }
        
        private void HandleLostFocus(object sender, EventArgs e)
        {
            if (this.windowIsClosing)
            {
                return;
            }
            OnPropertyChanged(new PropertyChangedEventArgs(MouseOverName));
        }
        
        private void HandleMouseOverChanged(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (this.windowIsClosing)
            {
                return;
            }
            OnPropertyChanged(new PropertyChangedEventArgs(MouseOverName));
        }

        private void HandleWindowLocationChanged(object sender, EventArgs e)
        {
            if (this.windowIsClosing)
            {
                return;
            }
            OnPropertyChanged(new PropertyChangedEventArgs(ScreenPositionName));
        }

        /// <summary>
        /// The item's interaction events alone drive visibility: an ending interaction hides the
        /// toolbar and a starting one shows it.
        /// </summary>
        private void HandleInteractionStop(object sender, EventArgs e)
        {
            Visible = false;
        }

        private void HandleInteractionStart(object sender, AcMapLayoutElementInteractionHookEventArgs e)
        {
            Visible = true;
        }
        #endregion

        #region Virtual protected methods

        public event EventHandler<AcMapToolbarWindowRealizationEventArgs> FirstRealization
        {
            add
            {
                EventHandler<AcMapToolbarWindowRealizationEventArgs> p;
                EventHandler<AcMapToolbarWindowRealizationEventArgs> e = this.FirstRealization_;
                do
                {
                    p = e;
                    EventHandler<AcMapToolbarWindowRealizationEventArgs> x = (EventHandler<AcMapToolbarWindowRealizationEventArgs>)Delegate.Combine(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.FirstRealization_, x, p);
                }
                while (e != p);
            }
            remove
            {
                EventHandler<AcMapToolbarWindowRealizationEventArgs> p;
                EventHandler<AcMapToolbarWindowRealizationEventArgs> e = this.FirstRealization_;
                do
                {
                    p = e;
                    EventHandler<AcMapToolbarWindowRealizationEventArgs> x = (EventHandler<AcMapToolbarWindowRealizationEventArgs>)Delegate.Remove(p, value);
                    e = System.Threading.Interlocked.CompareExchange(ref this.FirstRealization_, x, p);
                }
                while (e != p);
            }
        }

        protected virtual void OnFirstRealization(AcMapToolbarWindowRealizationEventArgs eventArgs)
        {
            if (null == eventArgs)
            {
                throw new ArgumentNullException("eventArgs");
            }

            this.OnEvent(FirstRealization_, eventArgs);
        }

        /// <summary>
        /// A missing or invalid position is replaced by a fresh GetToolbarPosition result; if that
        /// also fails, the window stays where it is.
        /// </summary>
        public void UpdateWindowPosition(Point? toolbarTargetPosition)
        {
            VerifyAccessibility();
            if (!toolbarTargetPosition.HasValue || !toolbarTargetPosition.Value.IsValid())
            {
                toolbarTargetPosition = GetToolbarPosition();
                if (!toolbarTargetPosition.HasValue || !toolbarTargetPosition.Value.IsValid())
                {
                    return;
                }
            }

            this.ScreenPosition = toolbarTargetPosition.Value;
        }

        /// <summary>
        /// Public members check this; after Dispose it returns false and they fall back to fixed
        /// defaults.
        /// </summary>
        protected bool VerifyAccessibility()
        {
            return (false == IsDisposed);
        }

        protected virtual void OnSettingUiState()
        {}
        #endregion

        #region Abstract Methods

        /// <summary>
        /// Derived classes give the item's anchor point in screen coordinates, or null when it
        /// cannot be found.
        /// </summary>
        protected abstract Point? OnGetCurrentScreenPosition();
        #endregion

    }
}
