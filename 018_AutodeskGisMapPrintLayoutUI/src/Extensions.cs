namespace Autodesk.Gis.Map.PrintLayout.UI
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Linq.Expressions;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Windows;
    using System.Windows.Input;
    using System.Windows.Interop;
    using System.Windows.Media;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Geometry;
    using Autodesk.Gis.Map.Platform.Internal;
    using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;
    using OSGeo.MapGuide;

    /// <summary>
    /// Helpers the print layout UI calls as extensions: number and geometry checks, the print
    /// layout element behind a drawing object, property access through expressions, the command
    /// adorners registered on a command, and window handles.
    /// </summary>
    internal static class Extensions
    {
        /// <summary>A number that is neither NaN nor infinite.</summary>
        public static bool IsValid(this double value)
        {
            return !double.IsNaN(value) && !double.IsInfinity(value);
        }

        public static bool IsValid(this Point point)
        {
            return point.X.IsValid() && point.Y.IsValid();
        }

        /// <summary>Extents whose corners are finite and ordered (min not above max).</summary>
        public static bool IsValid(this Extents3d extents)
        {
            Point3d min = extents.MinPoint, max = extents.MaxPoint;
            return min.X.IsValid() && min.Y.IsValid() && min.Z.IsValid() && max.X.IsValid() && max.Y.IsValid() && max.Z.IsValid()
                && min.X <= max.X && min.Y <= max.Y && min.Z <= max.Z;
        }

        /// <summary>Whether the point lies within the extents in X and Y; on the border counts when inclusive.</summary>
        public static bool IsInside(this Extents3d extents, Point3d point, bool inclusive)
        {
            Point3d min = extents.MinPoint, max = extents.MaxPoint;
            return inclusive
                ? point.X >= min.X && point.X <= max.X && point.Y >= min.Y && point.Y <= max.Y
                : point.X > min.X && point.X < max.X && point.Y > min.Y && point.Y < max.Y;
        }

        /// <summary>The extents flattened to the XY plane (both Z set to 0).</summary>
        public static Extents3d TrimZ(this Extents3d extents)
        {
            return new Extents3d(new Point3d(extents.MinPoint.X, extents.MinPoint.Y, 0), new Point3d(extents.MaxPoint.X, extents.MaxPoint.Y, 0));
        }

        public static PrintLayoutElementType GetPrintLayoutElementTypeFromBlock(this ObjectId blockReferenceId)
        {
            return Utils.GetPrintLayoutElementTypeFromBlock(blockReferenceId);
        }

        /// <summary>The print layout element (north arrow, scale bar, legend or map viewport) of a drawing object, or null.</summary>
        public static T GetPrintLayoutElement<T>(this ObjectId objectId) where T : MgPrintLayoutElementBase
        {
            MgPrintLayoutElementBase element;
            objectId.GetElementType(out element);
            return element as T;
        }

        public static PrintLayoutElementType GetElementType(this ObjectId objectId)
        {
            MgPrintLayoutElementBase element;
            return objectId.GetElementType(out element);
        }

        public static PrintLayoutElementType GetElementType(this ObjectId objectId, out MgPrintLayoutElementBase element)
        {
            element = null;
            if (objectId.IsNull || !objectId.IsValid || objectId.IsErased)
                return PrintLayoutElementType.Unknown;
            if (null != (element = AcMapNorthArrow.GetInstance(objectId)))
                return PrintLayoutElementType.NorthArrow;
            if (null != (element = AcMapScaleBar.GetInstance(objectId)))
                return PrintLayoutElementType.ScaleBar;
            if (null != (element = AcMapLegend.GetInstance(objectId)))
                return PrintLayoutElementType.Legend;
            if (null != (element = AcMapMapViewport.GetInstance(objectId)))
                return PrintLayoutElementType.MapViewport;
            return PrintLayoutElementType.Unknown;
        }

        /// <summary>The property that a member expression such as x =&gt; x.Name reads.</summary>
        public static PropertyInfo GetPropertyInfo<TObject, TProperty>(this TObject obj, Expression<Func<TObject, TProperty>> propertyExpression)
        {
            MemberExpression member = propertyExpression.Body as MemberExpression;
            PropertyInfo property = null == member ? null : member.Member as PropertyInfo;
            if (null == property)
                throw new ArgumentException("The expression does not read a property.", "propertyExpression");
            return property;
        }

        /// <summary>The value of the property that the expression reads, on the given object.</summary>
        public static TProperty GetPropertyValue<TProperty, TObject>(TObject obj, Expression<Func<TObject, TProperty>> propertyExpression)
        {
            return (TProperty)obj.GetPropertyInfo(propertyExpression).GetValue(obj, null);
        }

        /// <summary>The adorners of each command, in a nested class so that the command type is loaded only when used.</summary>
        private static class CommandAdorners
        {
            internal static readonly ConditionalWeakTable<ICommand, List<AcMapLayoutToolbarCommandAdornerAttribute>> Table =
                new ConditionalWeakTable<ICommand, List<AcMapLayoutToolbarCommandAdornerAttribute>>();
        }

        public static void RegisterCommandAdorner(this ICommand command, AcMapLayoutToolbarCommandAdornerAttribute adorner)
        {
            List<AcMapLayoutToolbarCommandAdornerAttribute> adorners = CommandAdorners.Table.GetOrCreateValue(command);
            if (!adorners.Contains(adorner))
                adorners.Add(adorner);
        }

        public static IEnumerable<AcMapLayoutToolbarCommandAdornerAttribute> GetRegisteredCommandAdorners(this ICommand command)
        {
            List<AcMapLayoutToolbarCommandAdornerAttribute> adorners;
            return null != command && CommandAdorners.Table.TryGetValue(command, out adorners)
                ? adorners.ToArray() : new AcMapLayoutToolbarCommandAdornerAttribute[0];
        }

        public static bool IsValidWindowHandle(this IntPtr handle)
        {
            return IntPtr.Zero != handle;
        }

        /// <summary>The window handle of the element that has the keyboard focus, or zero.</summary>
        public static IntPtr GetFocusedWindow()
        {
            Visual focused = Keyboard.FocusedElement as Visual;
            HwndSource source = null == focused ? null : PresentationSource.FromVisual(focused) as HwndSource;
            return null == source ? IntPtr.Zero : source.Handle;
        }
            /// <summary>Whether a scale is not a whole number (beyond a relative tolerance of 1e-9); null for a number that is not valid.</summary>
        public static bool? IsFractional(this double value)
        {
            if (!value.IsValid())
                return null;
            return Math.Abs(value - Math.Round(value)) > 1e-9 * Math.Max(1.0, Math.Abs(value));
        }

        /// <summary>The print layout elements of type T linked to a viewport.</summary>
        public static IEnumerable<T> GetLinkedElements<T>(this ObjectId viewportId) where T : MgPrintLayoutElementBase
        {
            return MgPrintLayoutElementBase.LinkedTo(viewportId).OfType<T>();
        }

        /// <summary>The screen rectangle that the paper space extents cover, or null when they are not valid.</summary>
        public static Rect? GetPaperspaceScreenWindow(this Extents3d extents)
        {
            if (!extents.IsValid())
                return null;
            Point min = ManagedInternal.Paperspace.PaperspaceUtil.GetScreenPosition(extents.MinPoint.X, extents.MinPoint.Y);
            Point max = ManagedInternal.Paperspace.PaperspaceUtil.GetScreenPosition(extents.MaxPoint.X, extents.MaxPoint.Y);
            return new Rect(min, max);
        }

        public static bool GetCursorScreenPosition(out Point position)
        {
            System.Drawing.Point p = System.Windows.Forms.Control.MousePosition;
            position = new Point(p.X, p.Y);
            return true;
        }

        public static IntPtr GetHandle(this Window window)
        {
            return null == window ? IntPtr.Zero : new WindowInteropHelper(window).Handle;
        }

        /// <summary>Gives the keyboard focus to the WPF content of the window with the handle.</summary>
        public static bool SetFocusByHandle(this IntPtr handle)
        {
            HwndSource source = HwndSource.FromHwnd(handle);
            UIElement root = null == source ? null : source.RootVisual as UIElement;
            return null != root && root.Focus();
        }

        /// <summary>Gives the focus back to the window once the dispatcher is idle.</summary>
        public static void SetFocusAsynch(IntPtr handle)
        {
            HwndSource source = HwndSource.FromHwnd(handle);
            if (null != source)
                source.Dispatcher.BeginInvoke(new Func<bool>(() => handle.SetFocusByHandle()), System.Windows.Threading.DispatcherPriority.ApplicationIdle);
        }

        /// <summary>Calls each handler of the event with the source and the arguments.</summary>
        public static void OnEvent<TSource, TEventArgs>(this TSource source, MulticastDelegate handlers, TEventArgs eventArgs)
        {
            if (null == handlers)
                return;
            foreach (Delegate handler in handlers.GetInvocationList())
                handler.DynamicInvoke(source, eventArgs);
        }

        /// <summary>Raises the event that the selector picks on the observable; null arguments become new ones.</summary>
        public static void RaiseEvent<TEventArgs>(this AcMapGeomObjectToolbarObservable source,
            Func<AcMapGeomObjectToolbarObservable, MulticastDelegate> eventSelector, TEventArgs eventArgs) where TEventArgs : EventArgs, new()
        {
            if (null == source)
                return;
            AcMapGeomObjectToolbarObservable.RaiseEvent(source, eventSelector(source), null == eventArgs ? new TEventArgs() : eventArgs);
        }

        public static bool CanExecuteApplicable(this AcMapLayoutToolbarCommandAdornerAttribute adorner)
        {
            return adorner.IsApplicable(AcMapLayoutToolbarCommandCallingContext.CommandCanExecute);
        }

        /// <summary>Whether the adorner applies in the calling context (any shared flag).</summary>
        public static bool IsApplicable(this AcMapLayoutToolbarCommandAdornerAttribute adorner, AcMapLayoutToolbarCommandCallingContext callingContext)
        {
            return AcMapLayoutToolbarCommandCallingContext.None != (adorner.Applicable & callingContext);
        }

        private static readonly ConditionalWeakTable<object, List<object>> attachedObjects = new ConditionalWeakTable<object, List<object>>();

        /// <summary>Keeps a value with the owner; unless appended, it replaces the values of its type.</summary>
        public static void AttachObject<TOwner, TValue>(TOwner owner, TValue value, bool append) where TOwner : class
        {
            List<object> values = attachedObjects.GetOrCreateValue(owner);
            if (!append)
                values.RemoveAll(x => x is TValue);
            values.Add(value);
        }

        /// <summary>The last value of the type kept with the owner, removed from it when asked.</summary>
        public static bool TryGetAttachables<TOwner, TValue>(TOwner owner, ref TValue value, bool detach) where TOwner : class
        {
            List<object> values;
            if (!attachedObjects.TryGetValue(owner, out values))
                return false;
            int index = values.FindLastIndex(x => x is TValue);
            if (index < 0)
                return false;
            value = (TValue)values[index];
            if (detach)
                values.RemoveAt(index);
            return true;
        }
    }
}
