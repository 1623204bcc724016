using System;
using System.Collections.Generic;
using System.Linq;
using System.Globalization;
using System.Windows.Input;
using System.Reflection;
using System.Linq.Expressions;
using System.Windows.Markup;
using Autodesk.Gis.Map.Platform.Internal;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Windows;
using Core = Autodesk.AutoCAD.ApplicationServices.Core;
using Autodesk.AutoCAD.DatabaseServices;
using OSGeo.MapGuide;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.GraphicsInterface;

using Autodesk.Gis.Map.Platform;
using System.Windows;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
	/// <summary>
	/// A wrapper around <see cref="RoutedUICommand"/>s used in the print layout executable elements.
	/// </summary>
	public class AcMapLayoutToolbarCommands
	{
		/// <summary>
		/// These names become the RoutedUICommand names, so they must stay unique within this owner
		/// type.
		/// </summary>
		internal const string ResetNAcommandName = "AcMapLayoutNaResetNorthCommand";
		internal const string LinkNACommandName = "AcMapLayoutLinkNaCommand";

		internal const string LinkLegendCommandName = "AcMapLayoutLinkLegendCommand";
		internal const string UpdateLegendCommandName = "AcMapLayoutUpdateLegendCommand";
		internal const string LegendPropertiesCommandName = "AcMapLayoutLegendPropertiesCommand";
		internal const string LegendStyleCommandName = "AcMapLayoutLegendStyleCommand";

		internal const string ScalebarSetScaleCommandName = "AcMapLayoutScalebarScaleCommand";
		internal const string ScalebarPropertyCommandName = "AcMapLayoutScalebarPropertyCommand";
		internal const string LinkScalebarCommandName = "AcMapLayoutLinkScalebarCommand";

		private readonly RoutedUICommand resetNorthCommand;
		private readonly RoutedUICommand linkNACommand;
		private readonly RoutedUICommand linkLegendCommand;
		private readonly RoutedUICommand updateLegendCommand;
		private readonly RoutedUICommand legendPropertiesCommand;
		private readonly RoutedUICommand legendStyleCommand;
		private readonly RoutedUICommand scalebarPropertyCommand;
		private readonly RoutedUICommand scalebarScaleCommand;
		private readonly RoutedUICommand linkScalebarCommand;

		private IDictionary<PrintLayoutElementType, List<KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>>> baseCommands;
		private IDictionary<PrintLayoutElementType, List<CommandBinding>> baseCommandBinding;

		/// <summary>
		/// The command instances must exist before the binding table is built, because
		/// CreateCommandBindings reads them through the property expressions.
		/// </summary>
		private AcMapLayoutToolbarCommands()
		{
			resetNorthCommand = new RoutedUICommand(Properties.Resources.ResetToNorthUpItemText, ResetNAcommandName, typeof(AcMapLayoutToolbarCommands));
			linkNACommand = new RoutedUICommand(Properties.Resources.LinkNorthArrowItemText, LinkNACommandName, typeof(AcMapLayoutToolbarCommands));

			linkLegendCommand = new RoutedUICommand(Properties.Resources.LinkLegendItemText, LinkLegendCommandName, typeof(AcMapLayoutToolbarCommands));
			updateLegendCommand = new RoutedUICommand(Properties.Resources.UpdateLegendItemText, UpdateLegendCommandName, typeof(AcMapLayoutToolbarCommands));
			legendPropertiesCommand = new RoutedUICommand(Properties.Resources.LegendPropertiesItemText, LegendPropertiesCommandName, typeof(AcMapLayoutToolbarCommands));
			legendStyleCommand = new RoutedUICommand(Properties.Resources.ApplyStyleLegendItemText, LegendStyleCommandName, typeof(AcMapLayoutToolbarCommands));

			scalebarPropertyCommand = new RoutedUICommand(Properties.Resources.ScaleBarPropertyItemText, ScalebarPropertyCommandName, typeof(AcMapLayoutToolbarCommands));
			scalebarScaleCommand = new RoutedUICommand(Properties.Resources.SetScaleItemText, ScalebarSetScaleCommandName, typeof(AcMapLayoutToolbarCommands));
			linkScalebarCommand = new RoutedUICommand(Properties.Resources.LinkScalebarItemText, LinkScalebarCommandName, typeof(AcMapLayoutToolbarCommands));

			baseCommands = new Dictionary<PrintLayoutElementType, List<KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>>>()
			{
				{
					PrintLayoutElementType.NorthArrow, new List<KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>>()
					{
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.LinkNaCommand, HandleLinkNorthArrow),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.ResetNorthCommand, HandleResetNorth),
					}
				},
				{
					PrintLayoutElementType.ScaleBar, new List<KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>>()
					{
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.LinkScalebarCommand, HandleLinkeScalebar),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.ScalebarPropertyCommand, HandleScalebarProperty),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.ScalebarSetScaleCommand, HandleSetScale),
					}
				},
				{
					PrintLayoutElementType.Legend, new List<KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>>()
					{
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.LinkLegendCommand, HandleLinkLegend),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.UpdateLegendCommand, HandleUpdateLegend),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.LegendPropertiesCommand, HandleLegendProperties),
						new KeyValuePair<Expression<Func<AcMapLayoutToolbarCommands, RoutedUICommand>>, AcMapLayoutCommandFunc>(x => x.LegendStyleCommand, HandleApplyLegendStyle),
					}
				},
			};

			baseCommandBinding = new Dictionary<PrintLayoutElementType, List<CommandBinding>>();

			CreateCommandBindings();
		}
		/// <summary>
		/// Lazy defaults to thread-safe creation, so the constructor and its bindings run at most
		/// once.
		/// </summary>
		private static Lazy<AcMapLayoutToolbarCommands> instance = new Lazy<AcMapLayoutToolbarCommands>(() => new AcMapLayoutToolbarCommands());
		/// <summary>
		/// Gets a singleton instance of <see cref="AcMapLayoutToolbarCommands"/>.
		/// </summary>
		public static AcMapLayoutToolbarCommands Instance
		{
			get
			{
				return instance.Value;
			}
		}

		private void CreateCommandBindings()
		{
			foreach (var kvGroup in baseCommands)
			{
				var commandBindings = new List<CommandBinding>();

				foreach (var command in kvGroup.Value)
				{
					// The command is read through the property expression, so the binding holds
					// the same instance the public property returns.
					var iCommand = Extensions.GetPropertyValue<RoutedUICommand, AcMapLayoutToolbarCommands>(this, command.Key) as ICommand;
					var cb = new CommandBinding();
					cb.Command = iCommand;
					cb.Executed += HandleCommandBindingExecuted;

					var instanceProperty = Extensions.GetPropertyInfo<AcMapLayoutToolbarCommands, RoutedUICommand>(this, command.Key);
					// Adorner attributes are read from the public property, so adding a property
					// attribute changes both the lock decision and whether CanExecute is wired.
					var commandAttributes = instanceProperty.GetCustomAttributes(typeof(AcMapLayoutToolbarCommandAdornerAttribute), true);
					if (commandAttributes.Length > 0)
					{
						bool registerCanExecute = false;
						foreach (AcMapLayoutToolbarCommandAdornerAttribute commandAttribute in commandAttributes)
						{
							// CanExecute is wired only if at least one adorner applies to
							// can-execute and invokes the target method; otherwise WPF treats the
							// command as always executable.
							if (commandAttribute.CanExecuteApplicable() && commandAttribute.InvokeTargetMethod)
								registerCanExecute = true;

							iCommand.RegisterCommandAdorner(commandAttribute);
						}
						//Don't register anything if all applicable adorners don't invoke the target method.
						if (registerCanExecute)
                            cb.CanExecute += HandleCommandBindingCanExecute;
					}

					commandBindings.Add(cb);
				}

				baseCommandBinding.Add(kvGroup.Key, commandBindings);
			}
		}

		/// <summary>
		/// Gets an enumeration of all command bindings applicable for a specific <see cref="PrintLayoutElementType"/>.
		/// </summary>
		/// <param name="pleType">A print layout element.</param>
		/// <returns>An enumeration of <see cref="ICommand"/>s.</returns>
		public IEnumerable<ICommand> GetBaseCommands(PrintLayoutElementType pleType)
		{
			// An element type without entries yields an empty sequence, not an error.
			if (baseCommands.TryGetValue(pleType, out var commands))
			{
				foreach (var item in commands)
				{
					yield return Extensions.GetPropertyValue<RoutedUICommand, AcMapLayoutToolbarCommands>(this, item.Key) as ICommand;
				}
			}
		}

		/// <summary>
		/// Registers all applicable command bindings managed by this class to a global command binding.
		/// </summary>
		/// <param name="eventSourceType">This parameter is passed directly to <see cref="CommandManager.RegisterClassCommandBinding"/>.</param>
		public void RegisterGlobalEventSource(Type eventSourceType)
		{
			if (null == eventSourceType)
				throw new ArgumentNullException(nameof(eventSourceType));

			foreach (var commandBindings in baseCommandBinding)
			{
				foreach (var commandBinding in commandBindings.Value)
				{
					// Class bindings cannot be unregistered, so each call for the same type adds
					// the bindings again.
					CommandManager.RegisterClassCommandBinding(eventSourceType, commandBinding);
				}
			}
		}

		// Used for the 'general' commands that don't need their own implementation of ICommand and are just directly tied to our singleton.
		private void HandleCommandBindingCanExecute(object sender, CanExecuteRoutedEventArgs e)
		{
			// A null result from a source other than a toolbar button still marks the event
			// handled and disables the command.
			bool? canExecute = this.CommonCommandBindingExecuted(e, e.Command, e.Parameter, AcMapLayoutToolbarCommandCallingContext.CommandCanExecute);
			e.Handled = true;

			if (canExecute.HasValue)
				e.CanExecute = canExecute.Value;
			else
				e.CanExecute = false;
		}
		// Used for the 'general' commands that don't need their own implementation of ICommand and are just directly tied to our singleton.
		private void HandleCommandBindingExecuted(object sender, ExecutedRoutedEventArgs e)
		{
			// Handled is set only when a toolbar button was the source; otherwise the incoming
			// value is kept so the event can route on.
			bool? executed = this.CommonCommandBindingExecuted(e, e.Command, e.Parameter, AcMapLayoutToolbarCommandCallingContext.CommandExecute);
			if (executed.HasValue)
				e.Handled = executed.Value;
			//else: Keep original argument
		}
		private bool? CommonCommandBindingExecuted<T>(T e, ICommand command, object commandParameter, AcMapLayoutToolbarCommandCallingContext callingContext) where T : RoutedEventArgs
		{
			// Only events raised by element toolbar buttons are handled; any other source yields
			// null, which leaves routing untouched.
			if (!((e.Source as AcMapLayoutElementControlButton) is AcMapLayoutElementControlButton btn))
				return null;

			AcMapLayoutElementToolbarObservable pleObservable = btn.PleObservable;

			// Already handled.
			if (e.Handled)
				return false;
			// Invalid context received.
			if (pleObservable == null)
				return false;

			return DispatchCommand(command, commandParameter, pleObservable, callingContext);
		}
		private bool DispatchCommand(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			try
			{
				Document doc = pleObservable.Document;
				// Toolbars may belong to a document other than the active one, and both the lock
				// and the command line act on a single document, so requests from inactive
				// documents are answered with false and nothing runs.
				if (!doc.IsActive) // Only interact with the active document.
					return false;

				// Do we need to lock the document?
				bool? lockDocument = null;
				// Only adorners that apply to the current calling context are considered, so a
				// command can ask for a lock when it executes but not when its executability is
				// checked.
				foreach (AcMapLayoutToolbarCommandAdornerAttribute ada in command.GetRegisteredCommandAdorners())
				{
					if (ada.IsApplicable(callingContext) && ada.FullDocumentLock)
						lockDocument = true || lockDocument.GetValueOrDefault();
				}
				// If no applicable adorner asks for a lock, lockDocument stays null and the
				// document is still locked, so the lock is taken in every case this loop allows.
				var commandNeedsDocumentLock = !lockDocument.HasValue || lockDocument.Value;
				// A null in a using statement is legal and disposes nothing, which is how the
				// unlocked branch avoids a lock object.
				using (commandNeedsDocumentLock ? doc.LockDocument() : null)
				{
					// The element type is read from the element itself, not from the command, so a
					// command only reaches a handler listed for that element's own type.
					PrintLayoutElementType elementType = pleObservable.PrintLayoutObjectId.GetElementType(out OSGeo.MapGuide.MgPrintLayoutElementBase printLayoutElement);

					if (!baseCommands.TryGetValue(elementType, out var commands))
						return false;

					// Commands are matched by reference against the instances the properties
					// return. If none matches, FirstOrDefault gives a default pair whose Value is
					// null, and false is returned below.
					var cmdFunc = commands.Where(x => Extensions.GetPropertyValue<RoutedUICommand, AcMapLayoutToolbarCommands>(this, x.Key) == command).FirstOrDefault();
					if (cmdFunc.Value != null)
						return cmdFunc.Value(command, commandParameter, pleObservable, printLayoutElement, callingContext);
				}
			}
			catch (Autodesk.AutoCAD.Runtime.Exception)
			{
			}
			catch (System.Exception)
			{
			}

			return false;
		}

		/// <summary>
		/// Resets the alignment of the north arrow to 0 degrees.
		/// </summary>
		public RoutedUICommand ResetNorthCommand
		{
			get => resetNorthCommand;
		}
		/// <summary>
		/// Links the north arrow to a viewport.
		/// </summary>
		public RoutedUICommand LinkNaCommand
		{
			get => linkNACommand;
		}

		/// <summary>
		/// Links the legend to a viewport.
		/// </summary>
		public RoutedUICommand LinkLegendCommand
		{
			get => linkLegendCommand;
		}
		/// <summary>
		/// Updates the appearance of the legend.
		/// </summary>
		[AcMapLayoutToolbarCommandAdorner(Applicable = AcMapLayoutToolbarCommandCallingContext.All)]
		public RoutedUICommand UpdateLegendCommand
		{
			get => updateLegendCommand;
		}
		/// <summary>
		/// Displays the properties editor.
		/// </summary>
		[AcMapLayoutToolbarCommandAdorner(Applicable = AcMapLayoutToolbarCommandCallingContext.All)]
		public RoutedUICommand LegendPropertiesCommand
		{
			get => legendPropertiesCommand;
		}
		/// <summary>
		/// Applies a line, shape, text or table style to the legend.
		/// </summary>
		/// <remarks>
		/// The <see cref="ExecutedRoutedEventArgs.Parameter"/> should contain an <see cref="ObjectId"/> pointing to the style table record.
		/// </remarks>
		[AcMapLayoutToolbarCommandAdorner(Applicable = AcMapLayoutToolbarCommandCallingContext.CommandCanExecute, Placeholder = true, FullySeparated = true)]
		public RoutedUICommand LegendStyleCommand
		{
			get => legendStyleCommand;
		}

		/// <summary>
		/// Sets the scalebar associated with the viewport to the specified value.
		/// </summary>
		/// <remarks>
		/// The <see cref="ExecutedRoutedEventArgs.Parameter"/> should contain a new scale, without any non-human readable formatting (e.g. round-tripped to <see cref="string"/>).
		/// </remarks>
		[AcMapLayoutToolbarCommandAdorner(Placeholder = true, FullySeparated = true)]
		public RoutedUICommand ScalebarSetScaleCommand
		{
			get => scalebarScaleCommand;
		}
		/// <summary>
		/// Displays the scale bar property dialog for the associated viewport.
		/// </summary>
		public RoutedUICommand ScalebarPropertyCommand
		{
			get => scalebarPropertyCommand;
		}
		[AcMapLayoutToolbarCommandAdorner(OwnerInit = true)]
		public RoutedUICommand LinkScalebarCommand
		{
			get => linkScalebarCommand;
		}

		#region Dispatched commands

		private static bool LinkPleWithViewportGeneric<T>(AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, string linkedErrorMessageArg) where T : MgPrintLayoutElementBase
		{
			Document doc = pleObservable.Document;
			// Focus moves to the drawing window before the viewport selection prompt, so the pick
			// happens there and not on the toolbar.
			doc.Window.SetFocus();

			Func<ObjectId, bool> filterCheck = null;
			// When T is the base element type there is no filter and any viewport may be chosen; a
			// scale bar is linked this way.
			if (typeof(MgPrintLayoutElementBase) != typeof(T))
			{
				filterCheck = (objectId) =>
				{
					// A viewport that already carries an element of type T is refused, and the
					// message is written to the command line.
					bool hasPle = objectId.GetLinkedElements<T>().FirstOrDefault() != null; // Only linkable to viewports without such an element associated with it.
					// An empty or blank message argument falls back to the generic resource text.
					string message = string.IsNullOrWhiteSpace(linkedErrorMessageArg) ? Properties.Resources.ViewportAlreadyHasPleOfTypeAssociated : linkedErrorMessageArg;
					if (hasPle)
					{
						pleObservable.Document.Editor.WriteMessage(message);
					}
					return !hasPle;
				};
			}
			ObjectId viewportId = Utils.SelectViewport(doc, filterCheck);
			// A null id means the selection was cancelled or nothing passed the filter, and the
			// link is left unchanged.
			if (viewportId.IsNull)
				return false;

			return printLayoutElement.SetLinkedViewport(viewportId);
		}
		/// <summary>
		/// Common function to dispatch a command to the active command line.
		/// </summary>
		/// <param name="callingContext">The context this function is called from.</param>
		/// <param name="printLayoutElement">The print layout element with which all commands are handled.</param>
		/// <param name="command">A command tied to a command line command.</param>
		/// <param name="additionalParameters">
		/// Additional parameters that are passed to <paramref name="command"/> separated by a single space.
		/// If the value is zero-length, no space will be appended to the command.
		/// </param>
		/// <returns>When called to check executability, whether <paramref name="printLayoutElement"/> is linked to a viewport; when executing, whether the command was sent; otherwise <c>false</c>.</returns>
		private static bool RunCommand(AcMapLayoutToolbarCommandCallingContext callingContext, MgPrintLayoutElementBase printLayoutElement, string command, string additionalParameters = null)
		{
			// In the can-execute context this returns the link state without sending anything.
			bool returnValue = ExecutableInContext(callingContext, printLayoutElement, out bool runExecute);
			if (!runExecute)
				return returnValue;

			ObjectId pleObjectId = printLayoutElement.GetObjectId();
			// The element must have a usable database id, since that id becomes the first argument
			// on the command line.
			if (!pleObjectId.IsValid || pleObjectId.IsNull)
				return false;

			return AcMapLayoutToolbarCommands.RunCommand(pleObjectId, command, additionalParameters);
		}
		private static bool RunCommand(ObjectId pleObjectId, string command, string additionalParameters = null)
		{
			if (pleObjectId.IsNull || !pleObjectId.IsValid)
				return false;

			try
			{
				// The element id is passed as its raw pointer value, and the trailing newline acts
				// as Enter. For example, with id 12345 and parameters "2500" the text is
				// "-MAPVIEWPORTSCALE 12345 2500\n"; without parameters it is "-MAPLEGENDUPDATE
				// 12345\n". Invariant culture keeps the number free of group separators.
				var cmdLineText = string.Format(CultureInfo.InvariantCulture, command + " {0}{1}\n", pleObjectId.OldIdPtr.ToInt64(), string.IsNullOrWhiteSpace(additionalParameters) ? string.Empty : " " + additionalParameters);
				var doc = Utils.ActiveDocument;
				if (doc == null)
					return false;

				// The string is queued for the command line, so true means the command was sent,
				// not that it succeeded.
				doc.SendStringToExecute(cmdLineText, false, false, false);
				return true;
			}
			catch (Autodesk.AutoCAD.Runtime.Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Common controller function for the dispatching methods.
		/// </summary>
		/// <param name="callingContext">The command from which the dispatching function is called from.</param>
		/// <param name="printLayoutElement">The print layout element in question.</param>
		/// <param name="runExecute">Whether the method should execute the code supplied to it. <c>true</c> if <paramref name="callingContext"/> is <see cref="AcMapLayoutToolbarCommandCallingContext.CommandExecute"/>; otherwise <c>false</c>.</param>
		private static bool ExecutableInContext(AcMapLayoutToolbarCommandCallingContext callingContext, MgPrintLayoutElementBase printLayoutElement, out bool runExecute)
		{
			// Only CommandExecute lets the caller act; CommandCanExecute only reports whether the
			// element is linked to a viewport.
			runExecute = AcMapLayoutToolbarCommandCallingContext.CommandExecute == callingContext;
			switch (callingContext)
			{
			case AcMapLayoutToolbarCommandCallingContext.CommandExecute:
			case AcMapLayoutToolbarCommandCallingContext.CommandCanExecute:
				return printLayoutElement.IsLinkedWithViewport();
			//Unused.
			case AcMapLayoutToolbarCommandCallingContext.None:
			case AcMapLayoutToolbarCommandCallingContext.All:
			default:
				return false;
			}
		}

		// Handle the linking of a scale bar with a viewport.
		private static bool HandleLinkeScalebar(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			return LinkPleWithViewportGeneric<MgPrintLayoutElementBase>(pleObservable, printLayoutElement, null);
		}
		// Handle the setting of a scale on a scale bar.
		private static bool HandleSetScale(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			// A parameter that is not a boxed double becomes NaN and is rejected, as are zero and
			// negative scales. A string such as "2500" is therefore not accepted.
			double scale = ((commandParameter is double) ? (double)commandParameter : double.NaN);
			if (scale.IsValid() && scale > 0)
			{
				var scaleBar = pleObservable.PrintLayoutObjectId.GetPrintLayoutElement<AcMapScaleBar>();
				if (scaleBar == null)
					return false;

				var vportId = scaleBar.LinkedViewport;
				if (!vportId.IsValid || vportId.IsNull)
					return false;

				// Executability needs only a positive scale and a valid linked viewport, so
				// nothing is sent in this context.
				if (AcMapLayoutToolbarCommandCallingContext.CommandCanExecute == callingContext)
					return true;

				// The scale goes to the linked viewport, not to the scale bar, in invariant
				// culture so that 2500.5 is written as "2500.5" and not "2500,5".
				return RunCommand(vportId, "-MAPVIEWPORTSCALE", scale.ToString(CultureInfo.InvariantCulture));
			}

			return false;
		}
		// Handle the 'scale bar properties' command.
		private static bool HandleScalebarProperty(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			var scaleBar = pleObservable.PrintLayoutObjectId.GetPrintLayoutElement<AcMapScaleBar>();
			if (scaleBar == null)
				return false;

			var dlg = new EditScaleBarDialog(scaleBar);
			// The dialog is modal to the main window, so this returns only after the dialog
			// closes.
			Core.Application.ShowModalWindow(Core.Application.MainWindow.Handle, dlg);

			return true;
		}

		// Handle the 'set north reset angle to zero' action.
		private static bool HandleResetNorth(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			var northArrow = pleObservable.PrintLayoutObjectId.GetPrintLayoutElement<AcMapNorthArrow>();
			if (northArrow == null)
				return false;

			northArrow.ResetNorth();
			return true;
		}
		// Handle the 'link north arrow with viewport' action.
		private static bool HandleLinkNorthArrow(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			return LinkPleWithViewportGeneric<AcMapNorthArrow>(pleObservable, printLayoutElement, Properties.Resources.ViewportHasLinkedNorthArrow);
		}

		// Handle the 'link legend with viewport' action.
		private static bool HandleLinkLegend(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			return LinkPleWithViewportGeneric<AcMapLegend>(pleObservable, printLayoutElement, Properties.Resources.ViewportHasLinkedLegend);
		}
		// Handle the 'update legend appearance' action.
		private static bool HandleUpdateLegend(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			return AcMapLayoutToolbarCommands.RunCommand(callingContext, printLayoutElement, "-MAPLEGENDUPDATE");
		}
		// Handle the 'update legend properties' action.
		private static bool HandleLegendProperties(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			return AcMapLayoutToolbarCommands.RunCommand(callingContext, printLayoutElement, "-MAPLEGENDPROPS");
		}
		// Handle the 'apply legend style' action.
		private static bool HandleApplyLegendStyle(ICommand command, object commandParameter, AcMapLayoutElementToolbarObservable pleObservable, MgPrintLayoutElementBase printLayoutElement, AcMapLayoutToolbarCommandCallingContext callingContext)
		{
			// The style must arrive as a boxed ObjectId; any other parameter, including null,
			// makes the command unavailable.
			if (!(commandParameter is ObjectId))
				return false;

			var id = (ObjectId)commandParameter;
			// The style record id is sent as its raw pointer value, after the element id.
			return AcMapLayoutToolbarCommands.RunCommand(callingContext, printLayoutElement, "-MAPLEGENDSTYLE", id.OldIdPtr.ToInt64().ToString(CultureInfo.InvariantCulture));
		}
		#endregion
	}
}
