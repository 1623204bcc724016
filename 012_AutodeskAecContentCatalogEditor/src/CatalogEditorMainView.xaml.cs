/*
 * A WPF view for editing a parts catalog, with a navigation tree of part types and part families,
 * a parts grid, and a connection-points grid for the current part. The constructor binds the
 * control to a CatalogViewModel and registers its lazily built RelayCommands with that view model
 * under CommandKey values. Each command's first delegate commits pending grid edits, its second
 * delegate runs a dialog-driven action here, and its third delegate asks the view model whether
 * the action is allowed. Actions that succeed are wrapped in command objects and passed to
 * catalogViewModel.AddCommand. Both grids share one set of drag-fill fields and one pair of
 * copy/paste routines, which pick their grid by comparing a parameter with the grid's Name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Automation.Peers;
using System.Windows.Automation.Provider;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Windows.Documents;
using System.Windows.Threading;

using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.CatalogEditor.Command;
using Autodesk.Aec.Content.CatalogEditor.Common.UI;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using System.IO;
using System.Windows.Controls.Primitives;
using Autodesk.Aec.Content.CatalogEditor.Properties;

namespace Autodesk.Aec.Content.CatalogEditor
{
	public partial class CatalogEditorMainView : UserControl
	{
		#region Fields
		/// <summary>
		/// The Popup inside the column header whose filter button was clicked last. Its DataContext
		/// is the ColumnFilterViewModel that the checkbox, OK, Cancel and Enter handlers read back.
		/// It stays set after the popup closes.
		/// </summary>
		private Popup _currentFilterPopup;
		/// <summary>
		/// Injected view model and DataContext; every command, dialog and grid handler reads the
		/// tree selection and current part from it.
		/// </summary>
		private CatalogViewModel catalogViewModel;
		private ICommand removePartCommand;
		private ICommand addPartCommand;
		private ICommand changePartFamilyByPartCommand;
		private ICommand deletePartFamilyCommand;
		private ICommand beginRenamePartFamilyCommand;
		private ICommand dataGridCellPasteCommand;
		private ICommand dataGridCellCopyCommand;

		// Drag-fill state
		private int firstCellRowIndex;
		/// <summary>
		/// Index of the row under the mouse during a drag-fill, updated on each MouseEnter. If it
		/// still equals firstCellRowIndex on release, nothing is filled.
		/// </summary>
		private int lastCellRowIndex;
		/// <summary>
		/// Source cell of a drag-fill. It is set each time the mouse rests on a cell's grip corner,
		/// so it holds the last cell that was armed. It supplies both the value to copy and the
		/// anchor for the adorner.
		/// </summary>
		private DataGridCell firstCell;
		/// <summary>
		/// Column captured when the drag starts; target cells are looked up in this column whatever
		/// column the mouse crosses.
		/// </summary>
		private DataGridColumn draggingColumn;
		/// <summary>
		/// Adorner layer and the single rectangle adorner drawn over the fill range. The old
		/// adorner is always removed before a new one is added.
		/// </summary>
		private AdornerLayer adornerLayer;
		private Adorner adorner;
		/// <summary>
		/// Each grid has its own ready flag (the mouse is on the grip) and dragging flag (the
		/// button was pressed while ready). The MouseMove handlers refuse to arm one grid while the
		/// other is dragging, because both grids share the fields above.
		/// </summary>
		private bool isPartsViewReadyToDragFill;
		private bool isPartsViewDraggingFill;
		private bool isCPViewReadyToDragFill;
		private bool isCPViewDraggingFill;
		#endregion

		public CatalogEditorMainView(CatalogViewModel catalogViewModel)
		{
			// The named elements must exist before any handler or command refers to them.
			InitializeComponent();
			this.catalogViewModel = catalogViewModel;
			this.DataContext = catalogViewModel;
			// Reading each command property here creates the command, so all of them exist before
			// the view model can invoke one.
			InitializeBindingCommands();
		}


		/// <summary>
		/// Commits row-level edits in both grids, so that a half-typed cell value reaches its view
		/// model before a command or dialog reads the data. The true argument also leaves edit
		/// mode.
		/// </summary>
		public void CommitDataGridEdit()
		{
			PartsDataGrid.CommitEdit(DataGridEditingUnit.Row, true);
			ConnectionPointsDataGrid.CommitEdit(DataGridEditingUnit.Row, true);
		}

		#region Binding commands
		/// <summary>
		/// Built once on first access and cached. The wait cursor covers the confirmation and the
		/// delete. The command is available only while the view model's CanDelete is true.
		/// </summary>
		public ICommand RemovePartCommand
		{
			get
			{
				if (removePartCommand == null)
				{
					removePartCommand = new RelayCommand(delegate()
					{
						CommitDataGridEdit();
					},
					delegate()
					{
						this.Cursor = Cursors.Wait;
						this.RemovePart();
						this.Cursor = Cursors.Arrow;
					},
					delegate()
					{
						return catalogViewModel.CanDelete;
					});
				}

				return removePartCommand;
			}
		}

		/// <summary>
		/// Same lazy pattern as RemovePartCommand, gated on CanImportPart; it opens the add-part
		/// wizard.
		/// </summary>
		public ICommand AddPartCommand
		{
			get
			{
				if (addPartCommand == null)
				{
					addPartCommand = new RelayCommand(delegate()
					{
						CommitDataGridEdit();
					},
					delegate()
					{
						this.Cursor = Cursors.Wait;
						this.AddNewPart();
						this.Cursor = Cursors.Arrow;
					},
					delegate()
					{
						return catalogViewModel.CanImportPart;
					});
				}

				return addPartCommand;
			}
		}

		/// <summary>
		/// Gated on CanChangePartFamily; it opens the change-part-family dialog for the current
		/// part.
		/// </summary>
		ICommand ChangePartFamilyByPartCommand
		{
			get
			{
				if (changePartFamilyByPartCommand == null)
				{
					changePartFamilyByPartCommand = new RelayCommand(delegate()
					{
						CommitDataGridEdit();
					},
					delegate()
					{
						this.Cursor = Cursors.Wait;
						this.ChangePartFamilyByPart();
						this.Cursor = Cursors.Arrow;
					},
					delegate()
					{
						return catalogViewModel.CanChangePartFamily;
					});
				}

				return changePartFamilyByPartCommand;
			}
		}

		/// <summary>
		/// Deleting and renaming a family share the CanChangePartFamilyFromNodeContextMenu gate.
		/// </summary>
		ICommand DeletePartFamilyCommand
		{
			get
			{
				if (deletePartFamilyCommand == null)
				{
					deletePartFamilyCommand = new RelayCommand(delegate()
					{
						CommitDataGridEdit();
					},
					delegate()
					{
						this.Cursor = Cursors.Wait;
						DeleteSelectedPartFamilyNode();
						this.Cursor = Cursors.Arrow;
					},
					delegate()
					{
						return catalogViewModel.CanChangePartFamilyFromNodeContextMenu;
					});
				}

				return deletePartFamilyCommand;
			}
		}

		/// <summary>
		/// No wait cursor is used here, because this only switches the tree node into in-place
		/// editing.
		/// </summary>
		ICommand BeginRenamePartFamilyCommand
		{
			get
			{
				if (beginRenamePartFamilyCommand == null)
				{
					beginRenamePartFamilyCommand = new RelayCommand(delegate()
					{
						CommitDataGridEdit();
					},
					delegate()
					{
						BeginRenamePartFamily();
					},
					delegate()
					{
						return catalogViewModel.CanChangePartFamilyFromNodeContextMenu;
					});
				}

				return beginRenamePartFamilyCommand;
			}
		}

		/// <summary>
		/// Generic RelayCommand whose string parameter names the target grid. It is compared with
		/// PartsDataGrid.Name or ConnectionPointsDataGrid.Name, so one command serves both grids.
		/// </summary>
		ICommand PartsDataGridCellCopyCommand
		{
			get
			{
				if (dataGridCellCopyCommand == null)
				{
					dataGridCellCopyCommand = new RelayCommand<string>(delegate(string parameter)
					{
						CommitDataGridEdit();
					},
					delegate(string parameter)
					{
						CopyCell_Executed(parameter);
					},
					delegate(string parameter)
					{
						return CopyCell_CanExecute(parameter);
					});
				}

				return dataGridCellCopyCommand;
			}
		}

		/// <summary>
		/// Paste counterpart of the copy command, using the same grid-name parameter.
		/// </summary>
		ICommand PartsDataGridCellPasteCommand
		{
			get
			{
				if (dataGridCellPasteCommand == null)
				{
					dataGridCellPasteCommand = new RelayCommand<string>(delegate(string parameter)
					{
						CommitDataGridEdit();
					},
					delegate(string parameter)
					{
						PasteCell_Executed(parameter);
					},
					delegate(string parameter)
					{
						return PasteCell_CanExecute(parameter);
					});
				}

				return dataGridCellPasteCommand;
			}
		}
		#endregion

		private void AddNewPart()
		{
			// Industry types are queried with true and with false, and each non-empty list enables
			// one side of the wizard. If both lists are empty, the method returns without showing
			// anything.
			bool canAddMechanical = catalogViewModel.CatalogMediator.GetIndustryTypes(true).Count > 0;
			bool canAddCivil = catalogViewModel.CatalogMediator.GetIndustryTypes(false).Count > 0;

			if (!canAddMechanical && !canAddCivil)
			{
				return;
			}

			// The wizard receives the catalog's file name without folder or extension, for example
			// "Pipes" from a path ending in "Pipes.xml".
			AddPartWizardForm addPartDialog = new AddPartWizardForm(Window.GetWindow(this), canAddMechanical, canAddCivil, Path.GetFileNameWithoutExtension(catalogViewModel.CatalogName), catalogViewModel);

			if (addPartDialog.ShowDialog() == true)
			{
				// The part built by the wizard is applied through AddPartCommand. It is flagged as
				// new and recorded with the view model only when Execute reports success.
				AddPartCommand addPartCommand = new AddPartCommand(addPartDialog.PartWizardPageData.Part, catalogViewModel);
				if (addPartCommand.Execute())
				{
					addPartDialog.PartWizardPageData.Part.IsNewAgainstCatalog = true;
					catalogViewModel.AddCommand(addPartCommand);
				}
			}
		}

		private void RemovePart()
		{
			Window owner = Window.GetWindow(this);
			// Nothing is deleted unless the user presses OK. DeletePartCommand takes the whole
			// view model and works from its current state.
			MessageBoxResult result = MessageBox.Show(owner, global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgConfirmDeletePart,
													 global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleDeletePart, MessageBoxButton.OKCancel, MessageBoxImage.Question);
			if (result == MessageBoxResult.OK)
			{
				DeletePartCommand deletePartCommand = new DeletePartCommand(catalogViewModel);
				if (deletePartCommand.Execute())
				{
					catalogViewModel.AddCommand(deletePartCommand);
				}
			}
		}

		public void DeleteSelectedPartFamilyNode()
		{
			Window owner = Window.GetWindow(this);
			// Same confirm-then-execute pattern as RemovePart, applied to the node that is
			// selected at the moment of confirmation.
			MessageBoxResult result = MessageBox.Show(owner, global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgConfirmDeletePartFamily,
													 global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleDeletePartFamily, MessageBoxButton.OKCancel, MessageBoxImage.Question);
			if (result == MessageBoxResult.OK)
			{
				DeletePartFamilyNodeCommand deletePartFamilyNodeCommand = new DeletePartFamilyNodeCommand(catalogViewModel.SelectedNode);
				if (deletePartFamilyNodeCommand.Execute())
				{
					catalogViewModel.AddCommand(deletePartFamilyNodeCommand);
				}
			}
		}

		private void ChangePartFamilyByPart()
		{
			// The current family name seeds the dialog model. It is also the name used to find the
			// family node when the tree selection is a part type.
			PartViewModel currentPart = catalogViewModel.CurrentPart;
			string currentPartFamilyName = currentPart.PartFamilyName;

			ChangePartFamilyDialogViewModel dataModel = new ChangePartFamilyDialogViewModel();
			dataModel.CurrentPartFamily = currentPartFamilyName;
			TreeNodeViewModel selectedNode = catalogViewModel.SelectedNode;
			bool succeeded = ShowChangePartFamilyDialog(selectedNode, dataModel);

			if (succeeded)
			{
				TreeNodeViewModel partFamilyNode = null;
				// The family node handed to the view model is the selected node when it is a
				// family node. When a part type node is selected, it is the child whose Name
				// matches the current family name exactly. For any other node type it stays null.
				if (selectedNode.NodeType == TreeNodeType.PartFamilyNode)
				{
					partFamilyNode = selectedNode;
				}
				else if (selectedNode.NodeType == TreeNodeType.PartTypeNode) // Move the part from the same part family with new part type
				{
					foreach (TreeNodeViewModel partFamilyNodeSibling in selectedNode.Children)
					{
						// Ordinal comparison, so "Tees" and "tees" are different families.
						if (string.Equals(partFamilyNodeSibling.Name, currentPartFamilyName, StringComparison.Ordinal))
						{
							partFamilyNode = partFamilyNodeSibling;
							break;
						}
					}
				}

				// Old and new family names are taken from the dialog model after the dialog
				// closes, not from the local variable.
				catalogViewModel.ChangePartFamilyByPart(dataModel.CurrentPartFamily, dataModel.NewPartFamily, partFamilyNode, currentPart);
			}
		}

		private void BeginRenamePartFamily()
		{
			TreeNodeViewModel partFamilyNode = catalogViewModel.SelectedNode;
			// Only starts the in-place edit. The rename is decided later in EndRenamePartFamily,
			// reached through TreeNode_TextChanged.
			partFamilyNode.IsEditing = true;
		}

		/// <summary>
		/// Returns true only when the rename was applied. The new text is trimmed, so "  Elbows "
		/// becomes "Elbows". An empty or all-blank name shows an error and returns false. A name
		/// equal to the old value after trimming returns false without a message or any change.
		/// </summary>
		private bool EndRenamePartFamily(string oldValue, string newValue)
		{
			TreeNodeViewModel partFamilyNode = catalogViewModel.SelectedNode;
			string newName = string.Empty;
			if (!string.IsNullOrEmpty(newValue))
			{
				newName = newValue.Trim();
			}

			if (string.IsNullOrEmpty(newName))
			{
				Window owner = Window.GetWindow(this);
				MessageBox.Show(owner, global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgErrorRenamePartFamilybyEmpty,
								 global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMsgErrorRenamePartFamily, MessageBoxButton.OK);
				return false;
			}

			// Check name conflict with other Part Family
			if (!string.Equals(oldValue, newName, StringComparison.Ordinal))
			{
				// The conflict check covers siblings under the same parent, skips the node itself
				// by reference, and compares with ordinal case-sensitive matching against
				// DisplayName. So "tees" is accepted beside "Tees".
				foreach (TreeNodeViewModel siblingPartFamilyNode in partFamilyNode.Parent.Children)
				{
					if (!object.ReferenceEquals(siblingPartFamilyNode, partFamilyNode) && string.Equals(siblingPartFamilyNode.DisplayName, newName, StringComparison.Ordinal))
					{
						Window owner = Window.GetWindow(this);
						string msg = string.Format(global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgErrorRenamePartFamily, newName, partFamilyNode.Parent.DisplayName);
						MessageBox.Show(owner, msg, global::Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMsgErrorRenamePartFamily, MessageBoxButton.OK);
						return false;
					}
				}

				// Regroups the parts under the new family name through the view model.
				catalogViewModel.ChangePartFamilyByGroup(oldValue, newName, partFamilyNode);
				return true;
			}

			return false;
		}
		#region Event handlers for the controls

		private void TreeNode_TextChanged(object sender, RoutedPropertyChangedEventArgs<string> e)
		{
			TextChangedEventArgs<string> contextMenuActionArg = e as TextChangedEventArgs<string>;
			// The routed args are treated as the tree control's TextChangedEventArgs<string>.
			// Result carries the accept/reject decision back to that control.
			contextMenuActionArg.Result = EndRenamePartFamily(e.OldValue, e.NewValue);
		}

		private void SearchTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Enter)
			{
				// The DataContext is read at key time. If it is not a CatalogViewModel, Enter does
				// nothing.
				CatalogViewModel viewModel = this.DataContext as CatalogViewModel;
				if (viewModel != null)
				{
					viewModel.SearchTreeNodeCommand.Execute(null);
				}
			}
		}

		private void FilterSearchTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Enter)
			{
				// Enter in the filter popup's search box runs that column filter's search.
				if (_currentFilterPopup != null)
				{
					ColumnFilterViewModel filterViewModel = _currentFilterPopup.DataContext as ColumnFilterViewModel;
					if (filterViewModel == null)
						return;

					filterViewModel.SearchFilterItemCommand.Execute(null);
				}
				// Enter is marked handled whether or not a popup is present, so it stops routing
				// further.
				e.Handled = true;
			}
		}

		private void FilterButton_Click(object sender, RoutedEventArgs e)
		{
			Button filterButton = e.OriginalSource as Button;
			// Walks up from the clicked button to its column header. Clicks that do not come from
			// inside a header are ignored.
			DataGridColumnHeader colHeader = EditorHelper.GetParentObject<DataGridColumnHeader>(filterButton);
			if (colHeader != null)
			{
				// Pending part edits are committed first, so the filter list is built from current
				// values.
				PartsDataGrid.CommitEdit(DataGridEditingUnit.Row, true);
				_currentFilterPopup = EditorHelper.GetChildObject<Popup>(colHeader);
				if (_currentFilterPopup != null)
				{
					// The filter is looked up on the selected tree node by the header's text.
					// SetColumnFilters refreshes its item list before the popup is bound and
					// opened.
					ColumnFilterViewModel filterViewModel = catalogViewModel.SelectedNode.GetSpecificColumnFilter(colHeader.Content.ToString());
					filterViewModel.SetColumnFilters();

					_currentFilterPopup.DataContext = filterViewModel;
					_currentFilterPopup.IsOpen = true;
				}
			}
		}

		private void FilterItemCheckBox_Click(object sender, RoutedEventArgs e)
		{
			if (_currentFilterPopup != null)
			{
				ColumnFilterViewModel filterViewModel = _currentFilterPopup.DataContext as ColumnFilterViewModel;
				if (filterViewModel == null)
					return;

				CheckBox checkBox = e.OriginalSource as CheckBox;
				ColumnFilterItemViewModel columnItemViewModel = checkBox.Tag as ColumnFilterItemViewModel;

				// Choosing the select-all entry first selects every item. Then the clicked item is
				// marked selected and Update recomputes the filter's state.
				if (string.Equals(columnItemViewModel.UniqueName, ColumnFilterItemViewModel.SelectAllUniqueName, StringComparison.Ordinal))
				{
					filterViewModel.SelectAll();
				}

				columnItemViewModel.IsSelected = true;
				filterViewModel.Update();
			}
		}

		private void FilterOKButton_Click(object sender, RoutedEventArgs e)
		{
			if (_currentFilterPopup != null)
			{
				TreeNodeViewModel selectedTreeNodeViewModel = catalogViewModel.SelectedNode;
				// The popup closes and the filter is committed before regeneration, so RegenParts
				// sees the new choice.
				_currentFilterPopup.IsOpen = false;
				ColumnFilterViewModel filterViewModel = _currentFilterPopup.DataContext as ColumnFilterViewModel;
				filterViewModel.Commit();

				// On a part type node, the filters on all other columns are reset, leaving only
				// this column's filter in effect.
				if (selectedTreeNodeViewModel.NodeType == TreeNodeType.PartTypeNode)
				{
					selectedTreeNodeViewModel.ResetAllFiltersExcept(filterViewModel.ColumnName);
				}

				selectedTreeNodeViewModel.RegenParts();
			}
		}

		private void FilterCancelButton_Click(object sender, RoutedEventArgs e)
		{
			if (_currentFilterPopup != null)
			{
				// The popup is flagged through its Tag and closed without committing the filter
				// view model, so the edits made in the popup are not applied.
				_currentFilterPopup.Tag = true;
				_currentFilterPopup.IsOpen = false;
			}
		}

		private void FilterPopup_Opened(object sender, EventArgs e)
		{
			Popup filterPopup = sender as Popup;
			if (filterPopup != null)
			{
				// "CancelBtn" is resolved through the popup's name scope. Focusing it puts the
				// keyboard inside the open popup.
				Button cancelButton = filterPopup.FindName("CancelBtn") as Button;
				cancelButton.Focus();
			}
		}

		private void PartsDataGrid_ColumnReordered(object sender, DataGridColumnEventArgs e)
		{
			DataGridColumn column = e.Column;
			TreeNodeViewModel selectedTreeNodeViewModel = catalogViewModel.SelectedNode;

			// Hands the moved column to the selected node so the node can update its property
			// column order.
			selectedTreeNodeViewModel.ReorderPropertyColumn(column);
		}

		private void ConnectionPointsDataGrid_ColumnReordered(object sender, DataGridColumnEventArgs e)
		{
			DataGridColumn column = e.Column;
			TreeNodeViewModel selectedTreeNodeViewModel = catalogViewModel.SelectedNode;

			// Same as the parts grid, but for connection point property columns.
			selectedTreeNodeViewModel.ReorderConnectionPointPropertyColumn(column);
		}

		private void TreeViewItem_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
		{
			// Edits are committed before the selection moves to another node.
			CommitDataGridEdit();
			TreeViewItem item = sender as TreeViewItem;
			if (item != null)
			{
				// Selects the item under the right click before its context menu opens. Marking
				// the event handled stops it from bubbling up to enclosing TreeViewItems, which
				// would otherwise select themselves as well.
				item.IsSelected = true;
				e.Handled = true;
			}
		}

		private void PartsDataGrid_PreviewMouseRightButtonUp(object sender, MouseButtonEventArgs e)
		{
			DependencyObject src = e.OriginalSource as DependencyObject;
			if (src != null)
			{
				// The search walks up from the original source, so clicks on the header text or on
				// its filter button also count as header clicks.
				DataGridColumnHeader columnHeader = EditorHelper.GetParentObject<DataGridColumnHeader>(src);
				if (columnHeader != null)
				{
					// The right click comes from the column header, let the column header hande it
					e.Handled = true;
				}
			}
		}
		#endregion
		#region Private Methods
		private void InitializeBindingCommands()
		{
			// Seven commands are registered under CommandKey values. The copy and paste commands
			// are stored under the DataGridCell keys.
			catalogViewModel.AddBindingCommand(CommandKey.RemovePartCommand, RemovePartCommand);
			catalogViewModel.AddBindingCommand(CommandKey.AddPartCommand, AddPartCommand);
			catalogViewModel.AddBindingCommand(CommandKey.ChangePartFamilyByPartCommand, ChangePartFamilyByPartCommand);
			catalogViewModel.AddBindingCommand(CommandKey.DeletePartFamilyCommand, DeletePartFamilyCommand);
			catalogViewModel.AddBindingCommand(CommandKey.BeginRenamePartFamilyCommand, BeginRenamePartFamilyCommand);
			catalogViewModel.AddBindingCommand(CommandKey.DataGridCellCopyCommand, PartsDataGridCellCopyCommand);
			catalogViewModel.AddBindingCommand(CommandKey.DataGridCellPasteCommand, PartsDataGridCellPasteCommand);
		}

		private bool ShowChangePartFamilyDialog(TreeNodeViewModel selectedNode, ChangePartFamilyDialogViewModel changePartFamilyDialogDataContext)
		{
			// The dialog model gets the part type node: the parent of a family node, or the
			// selected node itself when it is a part type. For any other node type it is left
			// unset.
			if (selectedNode.NodeType == TreeNodeType.PartFamilyNode)
			{
				changePartFamilyDialogDataContext.PartTypeNode = selectedNode.Parent;
			}
			else if (selectedNode.NodeType == TreeNodeType.PartTypeNode)
			{
				changePartFamilyDialogDataContext.PartTypeNode = selectedNode;
			}

			ChangePartFamilyDialog dialog = new ChangePartFamilyDialog();
			Window owner = Window.GetWindow(this);
			dialog.Owner = owner;
			dialog.DataContext = changePartFamilyDialogDataContext;
			bool? changePartFamilyDialogDialogResult = dialog.ShowDialog();

			// Only a true dialog result counts as success; false, or null from closing the window,
			// returns false.
			if (changePartFamilyDialogDialogResult.GetValueOrDefault() && changePartFamilyDialogDialogResult.HasValue)
			{
				// Succeeded
				return true;
			}

			return false;
		}
		#endregion

		#region Splitter related handlers
		private void MainViewGrid_SizeChanged(object sender, SizeChangedEventArgs e)
		{
			// Keeps at least 250 pixels for the detail side. A 900-pixel grid allows the
			// navigation panel up to 650 pixels, and a grid under 250 pixels clamps to 0.
			NavigationViewPanel.MaxWidth = Math.Max(0, MainViewGrid.ActualWidth - 250);
		}

		private void DetailViewGrid_SizeChanged(object sender, SizeChangedEventArgs e)
		{
			// Keeps 120 pixels above the connection point panel; for example, a 500-pixel-high
			// detail grid caps the panel at 380.
			ConnectionPointViewPanel.MaxHeight = Math.Max(0, DetailViewGrid.ActualHeight - 120);
		}
		#endregion
		#region DataGrid Dragger
		/// <summary>
		/// The grip is the last 3 pixels inside the right and bottom edges of the cell. For a
		/// 100×20 cell, a mouse at (98,18) arms the fill, while (96,18) does not because 100-96=4.
		/// Read-only columns never arm. The flag is passed by ref so both grids can share this
		/// routine.
		/// </summary>
		private void OnDataGridCell_MouseMove(DataGridCell cell, MouseEventArgs e, ref bool readyToDragFill)
		{
			Point pos = e.GetPosition(cell);
			double w = cell.ActualWidth;
			double h = cell.ActualHeight;

			if (!cell.Column.IsReadOnly && w > pos.X && h > pos.Y && w - pos.X <= 3 && h - pos.Y <= 3)
			{
				this.Cursor = Cursors.SizeAll;
				readyToDragFill = true;
				firstCell = cell;
			}
			else
			{
				this.Cursor = Cursors.Arrow;
				readyToDragFill = false;
			}
		}

		private void OnDataGridCell_MouseEnter(DataGridCell cell, MouseEventArgs e)
		{
			// Update last
			DataGridRow mouseRow = EditorHelper.GetParentObject<DataGridRow>(cell);
			// Records the row entered during a drag. The target cell is then taken from the
			// dragging column in that row, not from the cell that raised the event, so a diagonal
			// drag stays in the source column.
			lastCellRowIndex = mouseRow.GetIndex();

			FrameworkElement selectedCont = draggingColumn.GetCellContent(mouseRow);
			DataGridCell selectedCell = EditorHelper.GetParentObject<DataGridCell>(selectedCont);
			// The difference between the two relative positions equals the target cell's top minus
			// the first cell's top. With 20-pixel rows, dragging from row 3 to row 6 gives +60,
			// and dragging up to row 1 gives -40.
			Point pos = e.GetPosition(selectedCell);
			Point initPos = e.GetPosition(firstCell);

			adornerLayer.Remove(adorner);
			adorner = new DataGridCellRectangleAdorner(firstCell, initPos.Y - pos.Y);
			adornerLayer.Add(adorner);
		}

		private void OnDataGridCell_PreviewMouseLeftButtonDown()
		{
			// Configure the drag-fill process
			adornerLayer = AdornerLayer.GetAdornerLayer(firstCell);
			adornerLayer.IsHitTestVisible = false;

			// Column and row are captured at press time, and last is reset to first, so a click
			// without movement fills nothing.
			draggingColumn = firstCell.Column;
			DataGridRow row = EditorHelper.GetParentObject<DataGridRow>(firstCell);
			firstCellRowIndex = row.GetIndex();
			lastCellRowIndex = firstCellRowIndex;

			if (adorner != null)
			{
				adornerLayer.Remove(adorner);
				adorner = null;
			}

			// Starts with a zero-height offset rectangle on the source cell. MouseEnter replaces
			// it as the drag moves.
			adorner = new DataGridCellRectangleAdorner(firstCell, 0);
			adornerLayer.Add(adorner);
		}

		private void OnDataGrid_PreviewMouseUp()
		{
			// Restores the cursor and removes the rectangle. The caller decides whether any rows
			// get filled.
			this.Cursor = Cursors.Arrow;
			if (adorner != null)
			{
				adornerLayer.Remove(adorner);
				adorner = null;
			}
		}

		private void PartsDataGridCell_MouseMove(object sender, MouseEventArgs e)
		{
			DataGridCell cell = sender as DataGridCell;
			// Arming requires that no fill is running in either grid, that the cell is not being
			// edited, that exactly one cell is selected, and that the hovered cell is the current
			// cell by item and column. Otherwise the cursor is reset and the flag is cleared.
			if (!isPartsViewDraggingFill && !isCPViewDraggingFill && !cell.IsEditing && PartsDataGrid.SelectedCells.Count == 1
				&& PartsDataGrid.CurrentItem == cell.DataContext && PartsDataGrid.CurrentColumn == cell.Column)
			{
				OnDataGridCell_MouseMove(cell, e, ref isPartsViewReadyToDragFill);
			}
			else
			{
				this.Cursor = Cursors.Arrow;
				isPartsViewReadyToDragFill = false;
			}
		}

		private void PartsDataGridCell_MouseEnter(object sender, MouseEventArgs e)
		{
			// Entered cells are tracked only during a drag.
			if (isPartsViewDraggingFill)
			{
				DataGridCell cell = sender as DataGridCell;
				OnDataGridCell_MouseEnter(cell, e);
			}
		}

		private void PartsDataGridCell_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			// Starting the drag clears the selection so that the fill range can be selected cell
			// by cell on release.
			if (isPartsViewReadyToDragFill && e.LeftButton == MouseButtonState.Pressed)
			{
				OnDataGridCell_PreviewMouseLeftButtonDown();
				isPartsViewDraggingFill = true;
				PartsDataGrid.UnselectAllCells();
			}
		}

		private void PartsDataGrid_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
		{
			if (isPartsViewDraggingFill)
			{
				// Flags are cleared and the adorner removed first, so the grid returns to normal
				// even when no rows are filled.
				isPartsViewDraggingFill = false;
				isPartsViewReadyToDragFill = false;

				OnDataGrid_PreviewMouseUp();

				if (lastCellRowIndex != firstCellRowIndex)
				{
					List<DataGridRowViewModelBase> rows = new List<DataGridRowViewModelBase>();

					// Walks from the row next to the source up to the last row, including it and
					// excluding the source. From row 2 to row 5, move=3 and i takes 1, 2, 3,
					// giving rows 3, 4, 5. From 5 to 2, i takes -1, -2, -3, giving rows 4, 3, 2.
					// Cells that GetCell does not return are skipped.
					int move = lastCellRowIndex - firstCellRowIndex;
					int sequence = move > 0 ? 1 : -1;
					for (int i = sequence; i != move + sequence; i += sequence)
					{
						DataGridCell cell = EditorHelper.GetCell(PartsDataGrid, firstCellRowIndex + i, draggingColumn.DisplayIndex);
						if (cell != null)
						{
							rows.Add(cell.DataContext as PartViewModel);
							PartsDataGrid.SelectedCells.Add(new DataGridCellInfo(cell));
						}
					}

					if (rows.Count > 0)
					{
						// Parts grid headers are ColumnFilterViewModel. The value copied to every
						// collected row is the source part's property under the header's
						// ColumnName.
						ColumnFilterViewModel filterViewModel = draggingColumn.Header as ColumnFilterViewModel;
						PartViewModel partViewModel = firstCell.DataContext as PartViewModel;
						if (filterViewModel != null && partViewModel != null)
						{
							catalogViewModel.DragFilledInDataGrid(rows, filterViewModel.ColumnName, partViewModel.Properties[filterViewModel.ColumnName]);
						}
					}
				}
			}
		}

		private void PartsDataGrid_PreviewMouseMove(object sender, MouseEventArgs e)
		{
			// Marking moves handled stops the grid's own drag-selection while a fill is in
			// progress.
			if (isPartsViewDraggingFill)
			{
				// Disable selection during dragging fill
				e.Handled = true;
			}
		}

		private void ConnectionPointsDataGridCell_MouseMove(object sender, MouseEventArgs e)
		{
			DataGridCell cell = sender as DataGridCell;
			// Mirror of the parts grid rule, so that only the current single-selected connection
			// point cell can arm.
			if (!isCPViewDraggingFill && !isPartsViewDraggingFill && !cell.IsEditing && ConnectionPointsDataGrid.SelectedCells.Count == 1
				&& ConnectionPointsDataGrid.CurrentItem == cell.DataContext && ConnectionPointsDataGrid.CurrentColumn == cell.Column)
			{
				OnDataGridCell_MouseMove(cell, e, ref isCPViewReadyToDragFill);
			}
			else
			{
				this.Cursor = Cursors.Arrow;
				isCPViewReadyToDragFill = false;
			}
		}

		private void ConnectionPointsDataGridCell_MouseEnter(object sender, MouseEventArgs e)
		{
			// Entered cells are tracked only while this grid is filling.
			if (isCPViewDraggingFill)
			{
				DataGridCell cell = sender as DataGridCell;
				OnDataGridCell_MouseEnter(cell, e);
			}
		}

		private void ConnectionPointsDataGridCell_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			// Same start sequence as the parts grid, clearing this grid's selection.
			if (isCPViewReadyToDragFill && e.LeftButton == MouseButtonState.Pressed)
			{
				OnDataGridCell_PreviewMouseLeftButtonDown();
				isCPViewDraggingFill = true;
				ConnectionPointsDataGrid.UnselectAllCells();
			}
		}

		private void ConnectionPointsDataGrid_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
		{
			if (isCPViewDraggingFill)
			{
				// Same range walk and selection as the parts grid release handler.
				isCPViewDraggingFill = false;
				isCPViewReadyToDragFill = false;

				OnDataGrid_PreviewMouseUp();

				if (lastCellRowIndex != firstCellRowIndex)
				{
					List<DataGridRowViewModelBase> rows = new List<DataGridRowViewModelBase>();

					int move = lastCellRowIndex - firstCellRowIndex;
					int sequence = move > 0 ? 1 : -1;
					for (int i = sequence; i != move + sequence; i += sequence)
					{
						DataGridCell cell = EditorHelper.GetCell(ConnectionPointsDataGrid, firstCellRowIndex + i, draggingColumn.DisplayIndex);
						if (cell != null)
						{
							rows.Add(cell.DataContext as ConnectionPointViewModel);
							ConnectionPointsDataGrid.SelectedCells.Add(new DataGridCellInfo(cell));
						}
					}

					if (rows.Count > 0)
					{
						// Connection point headers are PartColumnDefinitionViewModel, so the
						// property key is the column definition's Name rather than a filter's
						// ColumnName.
						PartColumnDefinitionViewModel columnDef = draggingColumn.Header as PartColumnDefinitionViewModel;
						ConnectionPointViewModel connectionPointViewModel = firstCell.DataContext as ConnectionPointViewModel;
						if (columnDef != null && connectionPointViewModel != null)
						{
							catalogViewModel.DragFilledInDataGrid(rows, columnDef.Name, connectionPointViewModel.Properties[columnDef.Name]);
						}
					}
				}
			}
		}

		private void ConnectionPointsDataGrid_PreviewMouseMove(object sender, MouseEventArgs e)
		{
			// Mirror of the parts grid: suppresses selection drags during a fill.
			if (isCPViewDraggingFill)
			{
				// Disable selection during dragging fill
				e.Handled = true;
			}
		}
		#endregion

		//In the below method to find scrollviewer in descendant visual tree of dataGrid. 
		//This occurs when user click datagrid assuming scrollviewer gets focus.
		private void PartsDataGrid_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			// A hit on the ScrollViewer itself, rather than on a cell, means the click landed on
			// empty grid space.
			DependencyObject originalSource = (DependencyObject)e.OriginalSource;
			if (originalSource is ScrollViewer)
			{
				// clicked on the color area of the dataGrid

				//Must check whether the dataGrid has TreeNodeViewModel
				TreeNodeViewModel currentTreeNode = this.catalogViewModel.SelectedNode;
				if (currentTreeNode != null)
				{
					//Need to commit the edit aginst row so that the edit is being commited.
					//When use mouse to change selected cell on one column this does not trigger
					//the cell edit end
					PartsDataGrid.CommitEdit();
					ConnectionPointsDataGrid.CommitEdit(DataGridEditingUnit.Row, true);

					PartsDataGrid.UnselectAllCells();
					// Passing null to RegenSelectedParts, rather than a list, clears the node's
					// part selection.
					currentTreeNode.RegenSelectedParts(null);
				}
			}
		}

		private void PartsDataGrid_SelectedCellsChanged(object sender, SelectedCellsChangedEventArgs e)
		{
			// Collects the distinct parts behind the selected cells. Three selected cells spread
			// over two rows yield two parts, and no selection yields an empty list.
			TreeNodeViewModel selectedTreeNodeViewModel = this.NavigationTreeView.SelectedValue as TreeNodeViewModel;

			List<PartViewModel> parts = new List<PartViewModel>();
			if (this.PartsDataGrid.SelectedCells != null)
			{
				PartViewModel item;
				foreach (DataGridCellInfo cell in this.PartsDataGrid.SelectedCells)
				{
					item = cell.Item as PartViewModel;

					if (!parts.Contains(item))
					{
						parts.Add(item);
					}
				}
			}

			selectedTreeNodeViewModel.RegenSelectedParts(parts);
		}

		private void ConnectionPointsDataGrid_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			DependencyObject originalSource = (DependencyObject)e.OriginalSource;

			if (originalSource is ScrollViewer)
			{
				// Clicking empty space clears the current part's selected connection points,
				// commits the edit, and unselects the cells, in that order.
				PartViewModel currentPart = this.catalogViewModel.CurrentPart;
				if (currentPart != null)
				{
					// clicked on the color area of the dataGrid
					//Must check whether the dataGrid has PartViewModel
					currentPart.RegenSelectedConnectionPoints(null);
					ConnectionPointsDataGrid.CommitEdit();

					ConnectionPointsDataGrid.UnselectAllCells();
				}
			}
		}

		private void ConnectionPointsDataGrid_SelectedCellsChangedEvent(object sender, SelectedCellsChangedEventArgs e)
		{
			TreeNodeViewModel selectedTreeNodeViewModel = this.NavigationTreeView.SelectedValue as TreeNodeViewModel;

			// Connection point selection is forwarded only when the tree node has a current part.
			// Cells in the same row collapse to one connection point.
			if (selectedTreeNodeViewModel.CurrentPart != null)
			{
				List<ConnectionPointViewModel> connectionPoints = new List<ConnectionPointViewModel>();
				ConnectionPointViewModel item;
				foreach (DataGridCellInfo cell in this.ConnectionPointsDataGrid.SelectedCells)
				{
					item = cell.Item as ConnectionPointViewModel;

					if (!connectionPoints.Contains(item))
					{
						connectionPoints.Add(item);
					}
				}

				selectedTreeNodeViewModel.CurrentPart.RegenSelectedConnectionPoints(connectionPoints);
			}
		}

		private void PartsDataGrid_GotFocus(object sender, RoutedEventArgs e)
		{
			// These focus flags are written to the shared CatalogViewModel.Instance, not to the
			// injected field. GotFocus and LostFocus bubble up from cells and editors, so the
			// flags follow focus inside each grid.
			CatalogViewModel.Instance.IsPartViewFocused = true;
		}

		private void ConnectionPointsDataGrid_GotFocus(object sender, RoutedEventArgs e)
		{
			CatalogViewModel.Instance.IsCPViewFocused = true;
		}

		private void PartsDataGrid_LostFocus(object sender, RoutedEventArgs e)
		{
			CatalogViewModel.Instance.IsPartViewFocused = false;
		}

		private void ConnectionPointsDataGrid_LostFocus(object sender, RoutedEventArgs e)
		{
			CatalogViewModel.Instance.IsCPViewFocused = false;
		}

		#region Copy & Paste
		// Copy
		private bool CopyCell_CanExecute(string parameter)
		{
			// Copy is allowed only when the parameter names a grid and that grid has a current
			// column. For parts, the node must also have a current part. For connection points,
			// the current part must have a selected connection point and exactly one cell must be
			// selected. Finally the cell must yield non-empty text.
			TreeNodeViewModel selectedTreeNodeViewModel = this.NavigationTreeView.SelectedValue as TreeNodeViewModel;
			if (selectedTreeNodeViewModel != null)
			{
				if (string.Equals(parameter, PartsDataGrid.Name, StringComparison.Ordinal))
				{
					//datagrid cell has focus but not in edit mode
					if (this.PartsDataGrid.CurrentCell.Column != null && selectedTreeNodeViewModel.CurrentPart != null)
					{
						return !string.IsNullOrEmpty(GetCurrentCellValue(parameter));
					}
				}
				else if (string.Equals(parameter, ConnectionPointsDataGrid.Name, StringComparison.Ordinal))
				{
					if ((selectedTreeNodeViewModel.CurrentPart != null && selectedTreeNodeViewModel.CurrentPart.HasSelectedConnectionPoint()) &&
						(ConnectionPointsDataGrid.SelectedCells.Count == 1))
					{
						if (this.ConnectionPointsDataGrid.CurrentCell.Column != null)
						{
							return !string.IsNullOrEmpty(GetCurrentCellValue(parameter));
						}
					}
				}
			}
			return false;
		}

		// Copy
		private void CopyCell_Executed(string parameter)
		{
			// Places the displayed text on the clipboard as Unicode text; an empty or null value
			// copies nothing.
			string cellValue = GetCurrentCellValue(parameter);
			if (!string.IsNullOrEmpty(cellValue))
			{
				//Copy to Clipboard
				Clipboard.SetData(DataFormats.UnicodeText, cellValue);
			}
		}

		// Copy, Gets the value in the cell in both parts and connection points case.
		private string GetCurrentCellValue(string parameter)
		{
			// Returns the text a user sees in the current cell, or null. In the parts grid the
			// column definition comes from the filter header's ColumnDef; in the connection point
			// grid the header is the definition itself.
			TreeNodeViewModel selectedTreeNodeViewModel = this.NavigationTreeView.SelectedValue as TreeNodeViewModel;

			string cellValue = null;
			if (selectedTreeNodeViewModel != null)
			{
				PropertiesViewModel properties = null;
				PartColumnDefinitionViewModel colDef = null;

				if (string.Equals(parameter, PartsDataGrid.Name, StringComparison.Ordinal))
				{
					PartViewModel part = this.PartsDataGrid.CurrentCell.Item as PartViewModel;
					ColumnFilterViewModel filterViewModel = this.PartsDataGrid.CurrentCell.Column.Header as ColumnFilterViewModel;
					if (part != null && filterViewModel != null)
					{
						colDef = filterViewModel.ColumnDef;
						if (colDef != null)
						{
							properties = part.Properties;
						}
					}
				}
				else if (string.Equals(parameter, ConnectionPointsDataGrid.Name, StringComparison.Ordinal))
				{
					ConnectionPointViewModel connectionPoint = this.ConnectionPointsDataGrid.CurrentCell.Item as ConnectionPointViewModel;
					colDef = ConnectionPointsDataGrid.CurrentCell.Column.Header as PartColumnDefinitionViewModel;
					if (connectionPoint != null && colDef != null)
					{
						properties = connectionPoint.Properties;
					}
				}

				if (properties != null && colDef != null)
				{
					// List columns, and columns left at the enum's default value, store an ID. The
					// ID is mapped to its display text through SelectOptions, so a stored "3" with
					// an option {ID "3", ReferenceData "Steel"} yields "Steel". An ID with no
					// matching option yields null.
					if (colDef.DataType == UIDataType.DATA_LIST || colDef.DataType == default(UIDataType))
					{
						foreach (PropertyReferenceData typeData in colDef.SelectOptions)
						{
							if (string.Equals(typeData.ID, properties[colDef.Name], StringComparison.Ordinal))
							{
								cellValue = typeData.ReferenceData;
								break;
							}
						}
					}
					else
					{
						cellValue = properties[colDef.Name];
					}
				}
			}

			return cellValue;
		}

		private bool PasteCell_CanExecute(string parameter)
		{
			// Same gates as copying, plus a column that is not read-only and text on the
			// clipboard.
			TreeNodeViewModel selectedTreeNodeViewModel = this.NavigationTreeView.SelectedValue as TreeNodeViewModel;
			if (selectedTreeNodeViewModel != null)
			{
				if (string.Equals(parameter, PartsDataGrid.Name, StringComparison.Ordinal))
				{
					if (this.PartsDataGrid.CurrentCell.Column != null
						&& !this.PartsDataGrid.CurrentCell.Column.IsReadOnly && selectedTreeNodeViewModel.CurrentPart != null)
					{
						return Clipboard.ContainsText(TextDataFormat.Text);
					}
				}
				else if (string.Equals(parameter, ConnectionPointsDataGrid.Name, StringComparison.Ordinal))
				{
					if ((selectedTreeNodeViewModel.CurrentPart != null && selectedTreeNodeViewModel.CurrentPart.HasSelectedConnectionPoint())
						&& (ConnectionPointsDataGrid.SelectedCells.Count == 1))
					{
						if (this.ConnectionPointsDataGrid.CurrentCell.Column != null
							&& !this.ConnectionPointsDataGrid.CurrentCell.Column.IsReadOnly)
						{
							return Clipboard.ContainsText(TextDataFormat.Text);
						}
					}
				}
			}

			return false;
		}

		private void PasteCell_Executed(string parameter)
		{
			// Resolves the current cell's properties and column definition in the same way as
			// GetCurrentCellValue, then delegates the write.
			if (string.Equals(parameter, PartsDataGrid.Name, StringComparison.Ordinal))
			{
				PartViewModel part = this.PartsDataGrid.CurrentCell.Item as PartViewModel;
				ColumnFilterViewModel filterViewModel = this.PartsDataGrid.CurrentCell.Column.Header as ColumnFilterViewModel;
				if (part != null && filterViewModel != null)
				{
					PartColumnDefinitionViewModel colDef = filterViewModel.ColumnDef;
					if (colDef != null)
					{
						PropertiesViewModel properties = part.Properties;
						PasteValueToDataGridCell(properties, colDef);
					}
				}
			}
			else if (string.Equals(parameter, ConnectionPointsDataGrid.Name, StringComparison.Ordinal))
			{
				ConnectionPointViewModel connectionPoint = this.ConnectionPointsDataGrid.CurrentCell.Item as ConnectionPointViewModel;
				PartColumnDefinitionViewModel colDef = ConnectionPointsDataGrid.CurrentCell.Column.Header as PartColumnDefinitionViewModel;
				if (connectionPoint != null && colDef != null)
				{
					PropertiesViewModel properties = connectionPoint.Properties;
					PasteValueToDataGridCell(properties, colDef);
				}
			}
		}

		private void PasteValueToDataGridCell(PropertiesViewModel properties, PartColumnDefinitionViewModel colDef)
		{
			string cellValue = Clipboard.GetData(DataFormats.UnicodeText) as string;

			// Reverse of the copy mapping: the clipboard text must match an option's ReferenceData
			// exactly, with case counting, and the option's ID is stored. "Steel" stores "3",
			// while "steel" matches nothing.
			if (colDef.DataType == UIDataType.DATA_LIST || colDef.DataType == default(UIDataType))
			{
				bool invalidValue = true;
				foreach (PropertyReferenceData typeData in colDef.SelectOptions)
				{
					if (String.Equals(typeData.ReferenceData, cellValue, StringComparison.Ordinal))
					{
						cellValue = typeData.ID;
						invalidValue = false;
						break;
					}
				}
				//invalid value in clipboard
				if (invalidValue)
				{
					catalogViewModel.DataValidationViewModel.WarningMsg = Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgWarningNotReferenceData;
					DataValidationOptionDialog dataValidationOptionDialog = new DataValidationOptionDialog();
					dataValidationOptionDialog.Owner = Window.GetWindow(this);
					dataValidationOptionDialog.DataContext = catalogViewModel.DataValidationViewModel;
					dataValidationOptionDialog.ShowDialog();
					return;
				}
			}

			// Non-list columns take the clipboard text as it is.
			properties[colDef.Name] = cellValue;
		}
		#endregion

		private void DataGrid_PreviewKeyDown(object sender, KeyEventArgs e)
		{
			// Ctrl+C and Ctrl+V are caught in preview. The modifier test masks Control, so
			// Ctrl+Shift+C also matches.
			if ((e.Key == Key.C && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control) || (e.Key == Key.V && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control))
			{
				DataGrid dataGrid = sender as DataGrid;
				if (dataGrid.CurrentItem != null)
				{
					// Get the DataGridRow from the DataGrid's container
					DataGridRow row = (DataGridRow)dataGrid.ItemContainerGenerator.ContainerFromItem(dataGrid.CurrentItem);
					// Only rows not in edit mode are intercepted, so copy and paste inside a
					// cell's editor keep their normal text-box behaviour. ContainerFromItem gives
					// null for a row with no generated container.
					if (row != null && !row.IsEditing)
					{
						if (e.Key == Key.C && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
						{
							// Copy
							if (CopyCell_CanExecute(dataGrid.Name))
							{
								CopyCell_Executed(dataGrid.Name);
							}
							// The key is consumed even when copying is not allowed, so the grid's
							// built-in copy never runs.
							e.Handled = true;
						}
						else if (e.Key == Key.V && (e.KeyboardDevice.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
						{
							// Paste
							if (PasteCell_CanExecute(dataGrid.Name))
							{
								PasteCell_Executed(dataGrid.Name);
							}
							// Likewise, a disallowed paste is swallowed rather than passed to the
							// grid.
							e.Handled = true;
						}
					}
				}
			}
		}

		private void ConnectionPointsViewMenuButton_Click(object sender, RoutedEventArgs e)
		{
			// Opens the connection point attribute preference popup and focuses its list so the
			// keyboard works in it at once.
			CPAttribPreferencePopup.IsOpen = true;
			CPAttribPreferencePopupListBox.Focus();
		}

		private void PartsViewMenuButton_Click(object sender, RoutedEventArgs e)
		{
			// Same as for connection points, for the parts attribute preference popup.
			AttribPreferencePopup.IsOpen = true;
			AttribPreferencePopupListBox.Focus();
		}
	}
}
