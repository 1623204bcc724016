using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls.Primitives;
using Autodesk.Gis.Map.Platform.Internal;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// A small pop-up at the mouse that edits the text of the labels of one feature; a click outside
    /// it or Esc closes it (TextEditApplication watches the messages for that).
    /// </summary>
    public partial class MiniLabelEditor : Popup
    {
        private List<AcMapLabelInfo> _labelInfos = new List<AcMapLabelInfo>();

        public MiniLabelEditor()
        {
            InitializeComponent();
        }

        /// <summary>The labels being edited.</summary>
        public List<AcMapLabelInfo> LabelInfos
        {
            get { return _labelInfos; }
            set
            {
                _labelInfos = value ?? new List<AcMapLabelInfo>();
                labelList.ItemsSource = _labelInfos;
            }
        }

        /// <summary>True while the editor redraws the labels, when mouse clicks must not close it.</summary>
        public bool IsExecutingCommand { get; private set; }

        private void ApplyButton_Click(object sender, RoutedEventArgs e)
        {
            IsExecutingCommand = true;
            try
            {
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("regen ", false, false, false);
            }
            finally
            {
                IsExecutingCommand = false;
            }
            IsOpen = false;
        }

        private void CloseButton_Click(object sender, RoutedEventArgs e)
        {
            IsOpen = false;
        }
    }
}
