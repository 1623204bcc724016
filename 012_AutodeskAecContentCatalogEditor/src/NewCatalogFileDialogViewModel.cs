/*
 * Offers the unit systems a new catalog can use and tracks which one is chosen. Each UnitString
 * pairs a CaMgdUnitSystem value with display text read from the resources under the enum member's
 * name, and its ToString returns that text for display. The dialog model builds one UnitString for
 * each of the enum values 0 and 1 and selects the first. Callers can pick an entry through
 * SelectedCatalogUnit or an enum value through Unit, which maps the value onto the matching entry.
 */
using Autodesk.Aec.Content.CatalogEditor.Common;
using System.Collections.Generic;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// UnitString definition
    /// </summary>
    public class UnitString
    {
        public UnitString(CaMgdUnitSystem unit, string display)
        {
            this.unit = unit;
            this.display = display;
        }

        private CaMgdUnitSystem unit;
        public CaMgdUnitSystem Unit { get { return unit; } }

        private string display;

        public override string ToString()
        {
            return display;
        }
    }

    /// <summary>
    /// <para>Manages the creation of a custom catalog. This included unit selection. </para>
    /// </summary>
    public class NewCatalogFileDialogViewModel : UIContextBase
    {
        /// <summary>
        /// Constructor, instantiate CatalogUnits and SelectedCatalogUnit with default value
        /// </summary>
        public NewCatalogFileDialogViewModel()
        {
            // The default selection is the same instance placed first in CatalogUnits, so the
            // reference comparison in SelectedCatalogUnit treats it as already chosen.
            selectedCatalogUnit = new UnitString((CaMgdUnitSystem)0, Properties.Resources.ResourceManager.GetString(((CaMgdUnitSystem)0).ToString(), Properties.Resources.Culture));
            CatalogUnits = new List<UnitString>
                                {
                                    selectedCatalogUnit,
                                    new UnitString((CaMgdUnitSystem)1, Properties.Resources.ResourceManager.GetString(((CaMgdUnitSystem)1).ToString(), Properties.Resources.Culture)),
                                };
        }

        /// <summary>
        /// Get or set the catalog unit
        /// </summary>
        public CaMgdUnitSystem Unit
        {
            get { return this.SelectedCatalogUnit.Unit; }
            set
            {
                // A value with no entry in CatalogUnits leaves the selection unchanged; only
                // SelectedCatalogUnit raises the change notice.
                if (this.SelectedCatalogUnit.Unit != value)
                {
                    foreach (UnitString u in CatalogUnits)
                    {
                        if (u.Unit == value)
                        {
                            SelectedCatalogUnit = u;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Catalog units
        /// </summary>
        public List<UnitString> CatalogUnits { get; private set; }

        private UnitString selectedCatalogUnit;
        /// <summary>
        /// Selected catalog unit
        /// </summary>
        public UnitString SelectedCatalogUnit
        {
            get
            {
                return selectedCatalogUnit;
            }
            set
            {
                // UnitString does not override Equals, so entries are compared by reference and
                // only an instance taken from CatalogUnits can match the current selection.
                if (selectedCatalogUnit != value)
                {
                    selectedCatalogUnit = value;
                    OnPropertyChanged("SelectedCatalogUnit");
                }
            }
        }
    }

}
