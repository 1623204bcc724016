/*
 * Combo box entry that holds a data store name together with a layer name.
 */
namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    internal class SurveyDataStoreComboboxItem
    {
        private string fsdName;
        
        private string layerName;

        public SurveyDataStoreComboboxItem(string fsdName, string layerName)
        {
            this.fsdName = fsdName;
            this.layerName = layerName;
        }

        public string Name
        {
            get
            {
                return this.fsdName;
            }

            set
            {
                this.fsdName = value;
            }
        }

        public string LayerName
        {
            get 
            {
                return this.layerName;
            }
            set 
            {
                this.layerName = value;
            }
        }

        /// <summary>
        /// The list shows the layer name, while Name returns the data store name, so two entries
        /// with equal layer names look alike but point to different stores.
        /// </summary>
        public override string ToString()
        {
            return layerName;
        }
    }
}
