using System.Windows;

namespace Autodesk.Gis.Map.TextEdit.Utils
{
    /// <summary>
    /// The progress window of a block conversion over an <see cref="IndeteminateProgressBarContext"/>.
    /// </summary>
    public partial class IndeteminateProgressBar : Window
    {
        public IndeteminateProgressBar()
        {
            InitializeComponent();
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            ((IndeteminateProgressBarContext)DataContext).IsContinue = false;
        }
    }
}
