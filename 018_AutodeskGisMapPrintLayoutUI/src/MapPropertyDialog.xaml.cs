/*
 * A WPF dialog that edits the name and background color of an existing display map, or collects
 * them for a new one when no map is passed. The values live in a MapViewModel used as the
 * DataContext, and the MapName and MapBackgroundColor properties convert to and from it. Each name
 * edit or color pick reruns UpdateOkButton. That method enables OK only when the trimmed name is
 * valid and not a case-insensitive duplicate of another display map, and, for an existing map,
 * only when something actually changed. OK writes the changes straight to an existing map; for a
 * new map the caller reads MapName and MapBackgroundColor after a true DialogResult.
 */
using System;
using System.Windows;

using Autodesk.Gis.Map.Platform;
using Autodesk.AutoCAD.Colors;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
	public partial class MapPropertyDialog : Window
	{
		/// <summary>
		/// Set only after the user picks a color, so an existing map's color is compared only once
		/// a pick has happened.
		/// </summary>
		private bool bColorChanged = false;
		private MapViewModel mapViewModel = new MapViewModel();
		private AcMapMap map;

		/// <summary>
		/// The default color is set before InitializeComponent and is then replaced by the map's
		/// own color when a map is given.
		/// </summary>
		public MapPropertyDialog(AcMapMap map = null, string title = "")
		{
			this.map = map;
			DataContext = mapViewModel;
			MapBackgroundColor = Utils.DefaultMapBackgroundColor;
			InitializeComponent();
			if (map != null)
			{
				MapName = map.Name;
				MapBackgroundColor = map.GetBackgroundColor();

                // Give the unique name rule the current name of the map so that
                // keeping that name is not reported as a validation error.
                Autodesk.Gis.Map.PrintLayout.UI.ValidationRules.UniqueNameValidationRule upvr;
                System.Windows.Data.Binding bindingExpression = System.Windows.Data.BindingOperations.GetBinding(this.txtName, System.Windows.Controls.TextBox.TextProperty);
                foreach (System.Windows.Controls.ValidationRule rule in bindingExpression.ValidationRules)
                {
                    upvr = rule as Autodesk.Gis.Map.PrintLayout.UI.ValidationRules.UniqueNameValidationRule;
                    if (upvr != null)
                    {
                        upvr.OriginalName = map.Name;
                    }
                } 
            }
			else
			{
				// A new map starts with a generated unique name built from an empty seed.
				MapName = Utils.GetUniqueDisplayMapName("");
			}
			// An explicit title takes precedence; otherwise the title depends on whether a map is
			// being created or edited.
			if (!String.IsNullOrEmpty(title))
			{
				Title = title; 
			}
            else if (map == null)
            {
                Title = Properties.Resources.MapNewDlgTitle; 
            }
            else
            {
                Title = Properties.Resources.MapPropertiesTitle; 
            }
		}

		public string MapName
		{
			get
			{
				return mapViewModel.Name;
			}
			set
			{
				// Null or whitespace input is stored as an empty string, which isDataValid then
				// rejects through IsValidDisplayMapName.
				if (!String.IsNullOrWhiteSpace(value))
				{
					mapViewModel.Name = value;
				}
				else
				{ mapViewModel.Name = ""; }
			}
		}

		public string MapBackgroundColor
		{
			get
			{
				return Utils.AcadColor2String(mapViewModel.BackGroundColor);
			}
			set
			{
				// Null or whitespace input is ignored, so the previous color stays.
				if (!String.IsNullOrWhiteSpace(value))
				{
					mapViewModel.BackGroundColor = Utils.String2AcadColor(value);
				}
			}
		}



		void MapPropertyDialog_Loaded(object sender, System.Windows.RoutedEventArgs e)
		{
			// The default map's name cannot be edited here, and btnOk_Click never renames it.
			if (map != null && map.IsDefault)
			{
				txtName.IsEnabled = false;
				btnColor.Focus();
			}
			// Runs once on load, so an unchanged existing map opens with OK disabled.
			UpdateOkButton();
			txtName.Focus();
		}

		private void btnHelp_Click(object sender, System.Windows.RoutedEventArgs e)
		{
			string helpKeyWord = (map == null) ? "map_new_display_map_dialog_box" : "map_display_map_properties_dialog_box";
			Utils.ShowHelp(helpKeyWord);
		}

		private void btnOk_Click(object sender, System.Windows.RoutedEventArgs e)
		{
			if (map != null)
			{
				if (!map.IsDefault)
				{
					map.Name = mapViewModel.Name;
				}
				// The color is written to the map as the same string form that the
				// MapBackgroundColor property returns.
				string colorStr = Utils.AcadColor2String(mapViewModel.BackGroundColor);
				if (!String.IsNullOrWhiteSpace(colorStr))
				{
					map.SetBackgroundColor(colorStr);
				}
			}
			DialogResult = true;
		}

		private void btnCancel_Click(object sender, System.Windows.RoutedEventArgs e)
		{
			DialogResult = false;
		}

		private void btnColor_Click(object sender, System.Windows.RoutedEventArgs e)
		{
			var cd = new Autodesk.AutoCAD.Windows.ColorDialog();
			cd.Color = mapViewModel.BackGroundColor;
			if (cd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
				return;

			// Convert a color book color into its RGB color.
			Color col = cd.Color;
			if (col.HasBookName)
			{
				col = Utils.AcadColor2AcadRgbColor(col);
			}

			mapViewModel.BackGroundColor = col;
			bColorChanged = true; 
			UpdateOkButton();
		}

		private void txtName_GotFocus(object sender, System.Windows.RoutedEventArgs e)
		{
			txtName.SelectAll();
		}

		private void txtName_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
		{
			UpdateOkButton();
		}

		private bool isDataValid()
		{
			// The name is trimmed before checking, so "  Roads " is validated as "Roads".
			string name = txtName.Text.ToString().Trim();

			// Check if this is a valid name
			if (!Utils.IsValidDisplayMapName(name))
				return false;

			if (map != null)
			{
				// Keeping the map's own name, even with different case, is not treated as a
				// duplicate. "roads" for a map named "Roads" passes here, but UpdateOkButton then
				// sees no change in the name.
				if (!name.Equals(map.Name, StringComparison.InvariantCultureIgnoreCase) &&
					Utils.IsDuplicateDisplayMapName(name))
				{
					return false;
				}

			}
			else
			{
				if (Utils.IsDuplicateDisplayMapName(name))
				{
					return false;
				}
			}
			return true;
		}

		private void UpdateOkButton()
		{

			var isValid = isDataValid();
			if (isValid)
			{
				bool diffInData = false;

				// Check if data has been modified (only if validation is successful so far)
				if (map != null)
				{
					// Picking the same color the map already has leaves diffInData false, so OK
					// stays disabled unless the name also changed.
					if (bColorChanged &&
					   (MapBackgroundColor != map.BackgroundColor))
					{
						diffInData = true;
					}

					string name = txtName.Text.ToString().Trim();
					if (!name.Equals(map.Name, StringComparison.InvariantCultureIgnoreCase))
					{
						diffInData = true;
					}
				}
				else
				{
					// A new map with a valid name can always be created.
					diffInData = true;
				}
				// A valid entry still disables OK when it would change nothing.
				isValid = diffInData;
			}

			btnOK.IsEnabled = isValid;

		}
	}
}
