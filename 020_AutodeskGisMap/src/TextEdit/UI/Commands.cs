/*
 * Registers the map text-conversion and symbol commands with AutoCAD, plus one Lisp function that
 * opens the label editor for a label chosen by layer and text ID. The conversion commands and
 * CREATESYMBOL/MAPCONVERTBLOCKS only show a modal window. MAPEDITSYMBOL and MAPCREATESYMBOL copy
 * the dialog's answers into _symbolInfo and then call EditBlock. EditBlock subscribes to the
 * active document's command events and queues -BEDIT on the block. The event handlers wait for the
 * block editor to end, be cancelled or fail. They then unsubscribe, turn the block into a symbol
 * where that applies, and reset _symbolInfo.
 */
using System;
using System.Windows.Interop;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Controls;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.TextEdit;
using Autodesk.Gis.Map.Utils;
using Autodesk.Gis.Map.Constants;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.ApplicationServices.Core;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Mixes static commands with instance commands; the instance ones share _symbolInfo, the
    /// stored delegates and the BEDIT flag through the object they run on.
    /// </summary>
    public class Commands
    {
        #region Constants

        /// <summary>
        /// Every command registered below is placed in this command group.
        /// </summary>
        private const string ConvertText_COMMANDGROUP = "ConvertText";

        #endregion

        #region Command Methods

        /// <summary>
        /// Label to Annotation command MAPLABEL2ANN
        /// </summary>
        [CommandMethod(ConvertText_COMMANDGROUP, "MAPLABEL2ANN", "CMDID_MAPLABEL2ANN", CommandFlags.Modal)]
        public static void ConvertLabels()
        {
            // The dialog is owned by the AutoCAD main window handle, and the command returns only
            // after the dialog closes.
            ConvertLabelsDialog dlg = new ConvertLabelsDialog();

            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(
                Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle, dlg);
        }
        /// <summary>
        /// MText to Annotation command MAPMTEXT2ANN
        /// </summary>
        [CommandMethod(ConvertText_COMMANDGROUP, "MAPMTEXT2ANN", "CMDID_MAPMTEXT2ANN", CommandFlags.Modal)]
        public static void ConvertMText()
        {
            ConvertMTextDialog dlg = new ConvertMTextDialog();

            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(
                    Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle, dlg);
        }
        /// <summary>
        /// Text to Annotation command MAPTEXT2ANN
        /// </summary>
        [CommandMethod(ConvertText_COMMANDGROUP, "MAPTEXT2ANN", "CMDID_MAPTEXT2ANN", CommandFlags.Modal)]
        public static void ConvertText()
        {
            ConvertTextDialog dlg = new ConvertTextDialog();

            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(
                Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle, dlg);
        }

        [LispFunction("EDITFEATURELABEL", "CMDID_EDITFEATURELABEL")]
        public static void EditLabel(ResultBuffer args)
        {
            // Expects at least two items: the text layer ID first, then the text ID.
            Array arr = args.AsArray();
            TypedValue textLayerIdValue = (TypedValue)arr.GetValue(0);
            TypedValue textIdValue = (TypedValue)arr.GetValue(1);

            // Both values must arrive as 16-bit integers; any other Lisp type makes the function
            // return without doing anything.
            if (textLayerIdValue.TypeCode != (int)LispDataType.Int16 || textIdValue.TypeCode != (int)LispDataType.Int16)
            {
                //Wrong types of parameter.
                return;
            }
            // Value holds a boxed short, so it must be unboxed to short before it is widened to
            // int; a direct cast to int would throw InvalidCastException.
            AcMapLabelInfoCollection labels = MapExtensions.GetTextInfoFromLocation((int)(short)textLayerIdValue.Value, (int)(short)textIdValue.Value);

            if (labels.GetCount() > 0)
            {
                AcMapLabelInfo label = labels.GetItem(0);

                // Only the first item's text type is checked, and the editor opens only when it is
                // 0; it then receives the whole collection.
                if (label.GetTextType() == 0)
                {
                    TextEditApplication.ShowLabelEditor(labels);
                }
            }
        }

        [CommandMethod(ConvertText_COMMANDGROUP, "CREATESYMBOL", "CMDID_CREATESYMBOL", CommandFlags.Modal)]
        public static void CreateSymbol()
        {
            CreateSymbolWindow createSymbolWindow = new CreateSymbolWindow();
            // The MDI Main window is the owner of "CreateSymbolWindow".
            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(createSymbolWindow);
        }

        [CommandMethod(ConvertText_COMMANDGROUP, "MAPCONVERTBLOCKS", "CMDID_MAPCONVERTBLOCKS", CommandFlags.Modal)]
        public static void ConvertBlocks()
        {
            ConvertBlocksWindow convertBlocksWindow = new ConvertBlocksWindow();
            // The MDI Main window is the owner of "ConvertBlocksWindow".
            Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(convertBlocksWindow);
        }

        #endregion

        [CommandMethod(ConvertText_COMMANDGROUP, "MAPEDITSYMBOL", "CMDID_MAPEDITSYMBOL", CommandFlags.Modal)]
        public void MapEditSymbol()
        {
            try
            {
                SymbolEditorWindow dlg = new SymbolEditorWindow();
                // ShowModalWindow returns a nullable bool, so comparing with true treats both
                // false and null as a cancelled dialog.
                if (Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(dlg) == true)
                {
                    _symbolInfo.URI = dlg.SymbolUri;
                    _symbolInfo.Name = dlg.SymbolName;
                    _symbolInfo.BlockName = dlg.BlockName;
                    _symbolInfo.Description = dlg.Description;
                    _symbolInfo.IsLineWeightScalable = dlg.IsLineWeightScalable;
                    _symbolInfo.IsTextHeightScalable = dlg.IsTextHeightScalable;

                    // An existing symbol may have no block name; in that case one is generated
                    // from the symbol name, with the dialog handle passed along.
                    if (String.IsNullOrEmpty(_symbolInfo.BlockName))
                    {
                        _symbolInfo.BlockName = Utils.GenerateBlockName(_symbolInfo.Name, new WindowInteropHelper(dlg).Handle);
                    }

                    // The block editor is opened only if a block name exists at this point.
                    if (!String.IsNullOrEmpty(_symbolInfo.BlockName))
                    {
                        EditBlock(_symbolInfo.BlockName);
                    }
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        [CommandMethod(ConvertText_COMMANDGROUP, "MAPCREATESYMBOL", "CMDID_MAPCREATESYMBOL", CommandFlags.Modal)]
        public void MapCreateSymbol()
        {
            try
            {
                SymbolDefinitionWindow dlg = new SymbolDefinitionWindow();
                if (Autodesk.AutoCAD.ApplicationServices.Core.Application.ShowModalWindow(dlg) == true)
                {
                    // A null URI marks this as a new symbol rather than an edit of an existing
                    // one.
                    _symbolInfo.URI = null;
                    _symbolInfo.Name = dlg.SymbolName;
                    _symbolInfo.BlockName = Utils.GenerateBlockName(_symbolInfo.Name, new WindowInteropHelper(dlg).Handle);
                    _symbolInfo.Description = dlg.Description;
                    _symbolInfo.IsLineWeightScalable = dlg.IsLineWeightScalable;
                    _symbolInfo.IsTextHeightScalable = dlg.IsTextHeightScalable;

                    // Editing starts only if a block name was generated and CreateBlock reports
                    // success; the && skips CreateBlock when the name is empty.
                    if (!String.IsNullOrEmpty(_symbolInfo.BlockName) && Utils.CreateBlock(_symbolInfo.BlockName, dlg))
                    {
                        EditBlock(_symbolInfo.BlockName);
                    }
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Holds the symbol being created or edited from the moment the dialog is accepted until a
        /// handler converts the block and calls Reset.
        /// </summary>
        private SymbolInfo _symbolInfo = new SymbolInfo();

        #region Implementation

        /// <summary>
        /// The delegates are kept in fields so that RemoveEventHandlers can detach the same
        /// instances it attached.
        /// </summary>
        private CommandEventHandler _commandEndedHandler;
        private CommandEventHandler _commandCancelledHandler;
        private CommandEventHandler _commandFailedHandler;

        /// <summary>
        /// Counts BEDIT completions: false before the first -BEDIT ends, true after it.
        /// </summary>
        private bool _isBlockEditorInvokedBySymbol = false;

        private void EditBlock(string name)
        {
            _commandEndedHandler = new CommandEventHandler(CommandEndedHanlder);
            _commandCancelledHandler = new CommandEventHandler(CommandCancelledHanlder);
            // A failed command is routed to the same handler as a cancelled one.
            _commandFailedHandler = new CommandEventHandler(CommandCancelledHanlder);

            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            // The handlers are attached before the command is sent, because SendStringToExecute
            // only queues the text and the events fire later.
            doc.CommandEnded += _commandEndedHandler;
            doc.CommandCancelled += _commandCancelledHandler;
            doc.CommandFailed += _commandFailedHandler;

            // Cleared here so that the first BEDIT completion of this session only sets the flag
            // and does not convert the block.
            _isBlockEditorInvokedBySymbol = false;

            // The trailing newline submits the command line, so -BEDIT opens the named block
            // without waiting for Enter.
            string cmd = string.Format("-BEDIT {0}\n", name);
            // The arguments ask AutoCAD to activate the document and not echo the command.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(cmd, true, false, false);
        }

        private void CommandEndedHanlder(object sender, CommandEventArgs e)
        {
            // Leaving the block editor by BCLOSE or -BCLOSE ends the session: the handlers are
            // detached first, then the block is converted and the shared info is cleared.
            if (e.GlobalCommandName.Equals("BCLOSE", StringComparison.InvariantCultureIgnoreCase) ||
                        e.GlobalCommandName.Equals("-BCLOSE", StringComparison.InvariantCultureIgnoreCase))
            {
                RemoveEventHandlers();
                Utils.ConvertBlockToSymbol(_symbolInfo);
                _symbolInfo.Reset();
            }
            else if (e.GlobalCommandName.Equals("BEDIT", StringComparison.InvariantCultureIgnoreCase) ||
                     e.GlobalCommandName.Equals("-BEDIT", StringComparison.InvariantCultureIgnoreCase))
            {
                // Handle the double calls of BEDIT and BCLOSE codes.
                if (!_isBlockEditorInvokedBySymbol)
                {
                    // For example, if -BEDIT finishes once, the flag becomes true and nothing is
                    // converted yet; a second BEDIT end then converts the block as BCLOSE would.
                    _isBlockEditorInvokedBySymbol = true;
                }
                else
                {
                    RemoveEventHandlers();
                    Utils.ConvertBlockToSymbol(_symbolInfo);
                    _symbolInfo.Reset();
                }
            }
        }

        private void CommandCancelledHanlder(object sender, CommandEventArgs e)
        {
            // Only cancellation or failure of BEDIT matters here; other commands failing while the
            // handlers are attached are ignored.
            if (e.GlobalCommandName.Equals("BEDIT", StringComparison.InvariantCultureIgnoreCase) ||
                e.GlobalCommandName.Equals("-BEDIT", StringComparison.InvariantCultureIgnoreCase))
            {
                RemoveEventHandlers();

                // The block is converted only if BEDIT had already completed once in this session;
                // a BEDIT that fails before that just resets the info.
                if (_isBlockEditorInvokedBySymbol) // Symbol create/edit
                {
                    Utils.ConvertBlockToSymbol(_symbolInfo);
                }
                _symbolInfo.Reset();
            }
        }

        private void RemoveEventHandlers()
        {
            // Detaches from whichever document is active when this runs.
            Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            doc.CommandEnded -= _commandEndedHandler;
            doc.CommandCancelled -= _commandCancelledHandler;
            doc.CommandFailed -= _commandFailedHandler;
        }

        #endregion
    }
}
