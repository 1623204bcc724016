using System;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    /// <summary>
    /// Class for progress bar dialog view model
    /// </summary>
    public class ProgressDialogViewModel : Common.UIContextBase
    {
        private double progressValue;
        private string caption;

        /// <summary>
        /// Initializes a new instance of the <see cref="ProgressDialogViewModel"/> class.
        /// </summary>
        /// <param name="caption">Progress bar caption</param>
        public ProgressDialogViewModel(string caption)
        {
            this.caption = caption;
        }

        /// <summary>
        /// Gets caption property
        /// </summary>
        public string Caption
        {
            get
            {
                return this.caption;
            }
        }

        /// <summary>
        /// Gets or sets value property
        /// </summary>
        public double Value
        {
            get
            {
                return this.progressValue;
            }

            set
            {
                if (this.progressValue != value)
                {
                    // Stored truncated to a whole number, so 42.7 becomes 42. The comparison uses
                    // the untruncated value, so setting 42.7 again still raises a notification.
                    this.progressValue = (int)value;
                    base.OnPropertyChanged("Value");
                }
            }
        }
    }
}
