/*
 * Scale bar variant of the layout element observable. It adds a warning when the viewport scale,
 * inverted and rounded, is judged fractional. The inverted value is computed lazily in
 * IsScaleFractional and cached in lastScale until ResetStatus, which idle processing calls before
 * OnModified. OnModified then also raises a change notification for IsScaleFractional, so bound UI
 * rereads it.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapScalebarToolbarObservable
        : AcMapLayoutElementToolbarObservable
    {
        internal AcMapScalebarToolbarObservable(ObjectId blockReferenceId)
            : base(blockReferenceId)
        {
        }

        /// <summary>
        /// The scale bar behavior is returned for the button target regardless of the base class
        /// switch.
        /// </summary>
        public override AcMapGeomObjectObservableUiBehavior CreateUiBehavior(Type targetType)
        {
            if (targetType != typeof(AcMapLayoutElementControlButton))
                return null;

            return new AcMapLayoutScalebarObservableUiBehavior(this);
        }

        public override void ResetStatus()
        {
            // Cleared together with the base caches, so the scale is read again on next access.
            lastScale = null;

            base.ResetStatus();
        }

        protected override void OnModified(EventArgs eventArgs)
        {
            base.OnModified(eventArgs);

            base.OnPropertyChanged(new PropertyChangedEventArgs(
                this.GetPropertyInfo(x => x.IsScaleFractional).Name));
        }

        private double? lastScale = null;
        public double? LastScale
        {
            get { return lastScale; }
        }

        public override bool HasWarnings
        {
            get
            {
                if (base.HasWarnings)
                    return true;

                // An unlinked element already reports a warning; otherwise the scale decides.
                return IsScaleFractional;
            }
        }

        public bool IsScaleFractional
        {
            get
            {
                try
                {
                    if (!lastScale.HasValue)
                    {
                        AcMapScaleBar pleElement = PrintLayoutObjectId.GetPrintLayoutElement<AcMapScaleBar>();
                        if (null == pleElement) return false;
                        // A missing or unlinked scale bar reports no warning, and nothing is
                        // cached.
                        if (!pleElement.IsLinkedWithViewport) return false;

                        double scale = pleElement.GetScale();
                        if (scale.IsValid() && scale > 0d)
                        {
                            // For example, a scale of 0.001 gives 1000, and 0.0003 gives 3333.3333
                            // after rounding to four decimals.
                            double inv = 1d / scale;
                            inv = Math.Round(inv, 4, MidpointRounding.AwayFromZero);

                            if (inv.IsValid() && inv > 0d)
                                lastScale = inv;
                        }
                    }

                    if (!lastScale.HasValue)
                        return false;

                    bool? result = lastScale.Value.IsFractional();
                    // A null result from IsFractional counts as fractional.
                    return !result.HasValue || result.Value;
                }
                catch (Exception)
                {
                    // Any failure reports no warning and leaves the cache unset.
                    return false;
                }
            }
        }
    }
}
