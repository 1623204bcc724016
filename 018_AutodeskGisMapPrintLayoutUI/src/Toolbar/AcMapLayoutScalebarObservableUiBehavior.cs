/*
 * Adapts a scalebar toolbar button to its observable. It picks warning text from the observable's
 * state, swaps the scale command's placeholder menu entry for a scale text box, and hides the link
 * command while the scale is fractional. A scale typed in the box goes through HandleScaleEntered
 * to the set-scale command. When the context menu opens on a fractional scale, the box is refilled
 * from the last scale. The box is created in the placeholder handler, so that handler must run
 * before the menu opens.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutScalebarObservableUiBehavior :
            AcMapLayoutObservableToolbarButtonBehavior<AcMapScalebarToolbarObservable>
    {
        #region Fields

        private AcMapScaleTextBox scaleTextBox;

        #endregion

        #region Constructor

        public AcMapLayoutScalebarObservableUiBehavior(AcMapScalebarToolbarObservable observable)
            : base(observable)
        { }

        #endregion

        protected override string GetWarningItemText()
        {
            // Unlinked is checked first, so an element that is both unlinked and fractional shows
            // the unlinked text.
            if (PleObservable.IsElementUnlinked)
            {
                return Properties.Resources.UnlinkedScalebarItemText;
            }
            if (PleObservable.IsScaleFractional)
            {
                return Properties.Resources.FractionScaleMenuItemText;
            }
            return base.GetWarningItemText();
        }
        protected override void OnHandlePlaceholderMenuItem(ICommand targetedCommand, ref List<UIElement> newUiElements)
        {
            base.OnHandlePlaceholderMenuItem(targetedCommand, ref newUiElements);
            // Only the scale command's placeholder gets the text box; other commands keep what the
            // base added.
            if (!IsCommand("AcMapLayoutScalebarScaleCommand", targetedCommand))
                return;
            // add a textbox insteaded of the placeholder menu item
            scaleTextBox = new AcMapScaleTextBox { Width = 250 };
            scaleTextBox.ScaleEntered += HandleScaleEntered;
            newUiElements.Add(scaleTextBox);
        }
        protected override void OnHandleOwnerInitMenuItem(MenuItem targetMenuItem, ICommand targetedCommand,
                                                      ItemCollection menuItemCollection)
        {
            base.OnHandleOwnerInitMenuItem(targetMenuItem, targetedCommand, menuItemCollection);
            if (!IsCommand("AcMapLayoutLinkScalebarCommand", targetedCommand))
                return;
            // hide the btnLinkScalebar button if the scale is a fractional scale
            var binding = new Binding("IsScaleFractional")
                          {
                              Source=PleObservable,
                              Mode=BindingMode.OneWay,
                              Converter = new InversedBooleanToVisibilityConverter()
                          };
            // The binding is one way and inverts IsScaleFractional, so the item's visibility
            // follows each change the observable reports.
            targetMenuItem.SetBinding(UIElement.VisibilityProperty, binding);
        }
        private void HandleScaleEntered(object sender, ScaleEventArgs e)
        {
            // uncheck the mode-switch button "in case" it wasn't already unchecked
            UiTarget.btnDefault.IsChecked = false;
            // The entered denominator is the command parameter and the toolbar is the target.
            AcMapLayoutToolbarCommands.Instance.ScalebarSetScaleCommand.
                Execute(e.ScaleDenominator, UiTarget);
        }
        protected override void HandleContextMenuOpening()
        {
            base.HandleContextMenuOpening();
            if (PleObservable.IsScaleFractional)
            {
                // if we're entering edit mode, always update the scaleTextBox
                // to its default values
                var ld = PleObservable.LastScale;
                if (ld != null && ld.Value.IsValid())
                {
                    // Rounds half to even before casting to long, so 2500.5 becomes 2500 and
                    // 2501.5 becomes 2502.
                    double d = (long)(Math.Round(ld.Value, MidpointRounding.ToEven));
                    // Only a positive denominator below long.MaxValue is written to the box;
                    // otherwise the box keeps its previous value.
                    if (d.IsValid() && d > 0 && d < long.MaxValue)
                    {
                        scaleTextBox.ScaleDenominator = d;
                    }
                }
            }
        }
    }
}
