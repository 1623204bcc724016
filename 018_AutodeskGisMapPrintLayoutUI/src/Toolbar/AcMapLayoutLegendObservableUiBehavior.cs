/*
 * Adds legend-specific entries to the legend toolbar button's menu. When the base placeholder
 * handling reaches the legend style command, it appends an apply-style submenu. It also binds the
 * shared routed commands for customizing, exporting, applying and loading legend styles to the
 * button's handlers. Every handler first unchecks the drop-down toggle. Then it either sends a
 * legend command carrying the element's object id as a 64-bit number, or runs the legend style
 * command, or opens the style browser.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Autodesk.Gis.Map.PrintLayout.UI.Controls;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutLegendObservableUiBehavior : AcMapLayoutObservableToolbarButtonBehavior<AcMapLayoutElementToolbarObservable>
    {
        private const string AcMapPopupMenuItemStyle = "AcMapPopupMenuItemStyle";

        public AcMapLayoutLegendObservableUiBehavior(AcMapLayoutElementToolbarObservable observable) : base(observable)
        {

        }

        protected override string GetWarningItemText()
        {
            return Resources.UnlinkedLegendItemText;
        }

        /// <summary>
        /// The base handling always runs first. The legend submenu is added only for the command
        /// identified as AcMapLayoutLegendStyleCommand. Its command parameter is the legend's
        /// object id, and it has one empty child item, so it holds an entry before any real content
        /// is added.
        /// </summary>
        protected override void OnHandlePlaceholderMenuItem(ICommand targetedCommand, ref List<UIElement> newUiElements)
        {
            base.OnHandlePlaceholderMenuItem(targetedCommand, ref newUiElements);
            if (!IsCommand("AcMapLayoutLegendStyleCommand", targetedCommand)) return;
            MenuItem legendItemsSubMenu = new MenuItem();
            legendItemsSubMenu.Header = Resources.ApplyStyleLegendItemText;
            legendItemsSubMenu.Style = (Style)UiTarget.Resources[AcMapPopupMenuItemStyle];
            UiTarget.CommandBindings.Add(new CommandBinding(PrintLayoutElementUICommands.CustomizeLegendStyleCommand, ExecuteCustomizeLegendStyle));
            UiTarget.CommandBindings.Add(new CommandBinding(PrintLayoutElementUICommands.ExportLegendStyleCommand, ExecuteExportLegendStyle));
            UiTarget.CommandBindings.Add(new CommandBinding(PrintLayoutElementUICommands.PrintLayoutElementSelectedForInsertCommand, ExecuteApplyLegendStyleCommand));
            UiTarget.CommandBindings.Add(new CommandBinding(PrintLayoutElementUICommands.LoadPrintLayoutElementCommand, LoadAndApplyLegendStyleCommandExecuted));
            legendItemsSubMenu.Command = targetedCommand;
            legendItemsSubMenu.CommandParameter = PleObservable.PrintLayoutObjectId;
            legendItemsSubMenu.Items.Add(new MenuItem());
            newUiElements.Add(legendItemsSubMenu);
        }

        private void ExecuteCustomizeLegendStyle(object sender, ExecutedRoutedEventArgs e)
        {
            UiTarget.btnDefault.IsChecked = false;
            // The object id is passed on the command line as the integer value of its old id
            // pointer.
            string cmd = String.Format("{0} {1}\n", "MAPEDITLEGENDSTYLE_ARG", PleObservable.PrintLayoutObjectId.OldIdPtr.ToInt64());
            Utils.ActiveDocument.SendStringToExecute(cmd, false, false, false);
            e.Handled = true;            
        }

        private void ExecuteExportLegendStyle(object sender, ExecutedRoutedEventArgs e)
        {
            UiTarget.btnDefault.IsChecked = false;
            string cmd = String.Format("{0} {1}\n", "-MAPEXPORTLEGENDSTYLE", PleObservable.PrintLayoutObjectId.OldIdPtr.ToInt64());
            Utils.ActiveDocument.SendStringToExecute(cmd, false, false, false);
            e.Handled = true;
        }

        private void ExecuteApplyLegendStyleCommand(object sender, ExecutedRoutedEventArgs e)
        {
            UiTarget.btnDefault.IsChecked = false;
            // When the parameter is not a PrintLayoutElementViewModel, the toggle has already been
            // cleared and the event is left unhandled.
            PrintLayoutElementViewModel viewModel = e.Parameter as PrintLayoutElementViewModel;
            if (null == viewModel) return;
            AcMapLayoutToolbarCommands.Instance.LegendStyleCommand.Execute(viewModel.BlockTableRecordId, UiTarget);
            e.Handled = true;
        }

        void LoadAndApplyLegendStyleCommandExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            UiTarget.btnDefault.IsChecked = false;
            LegendHelper.BrowseLegendStyles(PleObservable.PrintLayoutObjectId);
            e.Handled = true;
        }
    }
}
