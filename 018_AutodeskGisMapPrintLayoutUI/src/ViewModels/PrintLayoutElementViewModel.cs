/*
 * Holds one print layout element for display: its block name, preview image and drawing path,
 * which notify through the base SetValue, plus its block table record id and inserted flag, which
 * are plain properties without notification.
 */
using Autodesk.Gis.Map.Constants;
using Autodesk.Gis.Map.Interop;
using Autodesk.Gis.Map.ObjectData;
using Autodesk.Gis.Map.Utilities;
using System.Windows.Media.Imaging;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    public class PrintLayoutElementViewModel : BaseViewModel
    {
        public PrintLayoutElementViewModel()
        {
        }

        /// <summary>
        /// Starts as an empty image instance, so Image is not null before it is first set.
        /// </summary>
        private System.Windows.Media.Imaging.BitmapImage _bitImage = new System.Windows.Media.Imaging.BitmapImage();
        private string _blockName;
        private string _dwgPath;

        public string BlockName
        {
            get { return _blockName; }
            set { SetValue(ref _blockName, value, "Name"); }
        }

        public System.Windows.Media.Imaging.BitmapImage Image
        {
            get { return _bitImage; }
            set { SetValue(ref _bitImage, value, "Image"); }
        }



        public string DwgPath
        {
            get { return _dwgPath; }
            set { SetValue(ref _dwgPath, value, "DWGPath"); }
        }



        public ObjectId BlockTableRecordId { get; set; }

        public bool IsInserted { get; set; }
    }
}
