using System.Windows;

namespace AcMapFeatureEntityTooltipsManager
{
    /// <summary>
    /// The tooltips options dialog over a <see cref="TooltipsOptionsContext"/>.
    /// </summary>
    public partial class TooltipsOptionsWindow : Window
    {
        public TooltipsOptionsWindow(TooltipsOptionsContext context)
        {
            InitializeComponent();
            DataContext = context;
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }
    }
}
