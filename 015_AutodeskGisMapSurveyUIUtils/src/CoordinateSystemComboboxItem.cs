/*
 * Pairs a coordinate system name with the kind of source it came from, so a combo box can show a
 * localized label while code reads the plain name through Name.
 */
using System.Text;
using Autodesk.Gis.Map.Survey.Resources;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    internal class CoordinateSystemComboboxItem
    {
        private string name;
        
        private CoordinateSystemType type;
        
        public CoordinateSystemComboboxItem(string name, CoordinateSystemType type)
        {
            this.name = name;
            this.type = type;
        }

        public string Name
        {
            get 
            {
                return this.name;
            }

            set 
            {
                this.name = value;
            }
        }

        /// <summary>
        /// The type picks a localized format string, and the name fills its placeholder. Any type
        /// other than DWG, LastUsed or DataStore gives an empty string, so that entry appears blank
        /// in the list.
        /// </summary>
        public override string ToString()
        {
            string returnValue;
            switch (type)
            {
                case CoordinateSystemType.DWG:
                    returnValue = string.Format(LocalizedStrings.GetString("txtCSDwg"), name);
                    break;
                case CoordinateSystemType.LastUsed:
                    returnValue = string.Format(LocalizedStrings.GetString("txtCSLastUsed"), name);
                    break;
                case CoordinateSystemType.DataStore:
                    returnValue = string.Format(LocalizedStrings.GetString("txtCSDataStore"), name);
                    break;
                default:
                    returnValue = "";
                    break;
            }

            return returnValue;
        }
    }
}
