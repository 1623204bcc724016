using System;

/// <summary>
/// Receives the context it was called in, so one function can serve both Execute and CanExecute.
/// </summary>
internal delegate bool AcMapLayoutCommandFunc(
    System.Windows.Input.ICommand command,
    object commandParameter,
    Autodesk.Gis.Map.PrintLayout.UI.Toolbar.AcMapLayoutElementToolbarObservable pleObservable,
    OSGeo.MapGuide.MgPrintLayoutElementBase printLayoutElement,
    Autodesk.Gis.Map.PrintLayout.UI.Toolbar.AcMapLayoutToolbarCommandCallingContext callingContext);

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Bit values combine; test them with a mask rather than equality.
    /// </summary>
    [Flags()]
    public enum AcMapLayoutToolbarCommandCallingContext
    {
        /// <summary>
        /// Don't run the command at all.
        /// </summary>
        None = 0,
        /// <summary>
        /// Run the command during command execution.
        /// </summary>
        CommandExecute = 0x01,
        /// <summary>
        /// Run the command during command-enabled state updates.
        /// </summary>
        CommandCanExecute = 0x04,
        /// <summary>
        /// Equals 0x05.
        /// </summary>
        All = CommandExecute | CommandCanExecute
    }
}
