using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Utility helper to reset focus
    /// </summary>
    /// <example>
    /// <code>
    /// using (new WindowFocusReset(handle)) { ... }
    /// </code>
    /// </example>
    internal class WindowFocusReset : IDisposable
    {
        public WindowFocusReset()
            : this(IntPtr.Zero)
        {
        }

        IntPtr focusHwnd = IntPtr.Zero;

        /// <summary>
        /// Creates a wrapper around focus restoration, using the supplied parameter as
        /// a sanity check that the focus must still be within that parameter before
        /// restoring to a prior state. If the active window doesn't match this parameter
        /// then the reset is ignored, assuming that the focus has already been changed
        /// deliberately.
        /// </summary>
        /// <param name="handle"></param>
        public WindowFocusReset(IntPtr handle)
        {
            try
            {
                IntPtr currentFocus = handle.IsValidWindowHandle() ? handle : Extensions.GetFocusedWindow();
                // A handle is recorded only when the given one passes IsValidWindowHandle;
                // otherwise Dispose restores nothing.
                if (handle.IsValidWindowHandle())
                {
                    
                    focusHwnd = currentFocus; 
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Redispatches the specified window to have it set focus after control
        /// of the main message processing is returned to the top level message
        /// processor.
        /// </summary>
        /// <param name="windowHandle"></param>
        public static void SetFocusAsynch(IntPtr windowHandle)
        {
            if (!windowHandle.IsValidWindowHandle() )
                return;

            try
            {
                //handle focus in asynch allowing for auto complete codes to switch
                //focus onto application, we need to restoring that back to our window
                //when the focus completes
                System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(
                   System.Windows.Threading.DispatcherPriority.Normal,
                   new Action(() =>
                   {
                       try
                       {
                           windowHandle.SetFocusByHandle();
                       }
                       catch (System.Exception){  }
 
                   }));
            }
            catch(System.Exception){}
        }
        
        /// <summary>
        /// Disables any focus reset
        /// </summary>
        public void Disable()
        {
            // With the handle cleared, Dispose skips the restore.
            focusHwnd = IntPtr.Zero;
        }

        /// <summary>
        /// On leaving scope, restores focus based upon initial creation
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);

            if (!focusHwnd.IsValidWindowHandle())
                return;
            SetFocusAsynch(focusHwnd);
            GC.KeepAlive(this);
        }
  
        ~WindowFocusReset()
        {
        }       
    }

    public class AcMapScaleTextBox : TextBox
    {
        private static readonly string BaseScaleString = string.Format(Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.NormalizedMapScaleText, string.Empty);

        private Brush defaultBrush;
        private FontStyle defaultFontStyle;

        public AcMapScaleTextBox()
        {
            AcceptsReturn = true;
            MinLines = 1;
            MaxLines = 1;

            defaultBrush = Foreground;
            defaultFontStyle = FontStyle;
            EmptyBrush = new SolidColorBrush(Color.FromArgb(255, 204, 204, 204));
            EmptyTextStyle = FontStyles.Italic;

            this.IsVisibleChanged += this.HandleVisibilityChanged;
        }

        public event EventHandler<ScaleEventArgs> ScaleEntered;

        private void OnScaleEntered(ScaleEventArgs eventArgs)
        {
            var handler = ScaleEntered;
            if (handler != null)
            {
                handler(this, eventArgs);
            }
        }

        /// <summary>
        /// The flag is cleared on every visibility change, so a scale set while hidden survives
        /// only until the next show or hide.
        /// </summary>
        private void HandleVisibilityChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var visible = e.NewValue is Boolean && (bool)e.NewValue;
            if (visible)
            {
                if (!scaleChanged)
                {
                    this.Text = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.EnterCustomScale;
                }
                else
                {
                    this.SelectionStart = this.Text.Length;
                    this.Focus();
                }
            }

            //when scale is changed reset back the flag to its initial state
            scaleChanged = false;
        }

        protected override void OnPreviewKeyDown(KeyEventArgs e)
        {
            // Return is marked handled before the base call, so no line break is inserted.
            // ScaleEntered is raised only when the text parses.
            var isReturn = e.Key == Key.Return;
            if (isReturn)
                e.Handled = true;
            
            base.OnPreviewKeyDown(e);

            if (!isReturn)
                return;

            double scaleDenominator;
            if (this.TryGetScaleDenominator(out scaleDenominator))
                this.OnScaleEntered(new ScaleEventArgs(scaleDenominator));
        }

        protected override void OnTextChanged(TextChangedEventArgs e)
        {
            base.OnTextChanged(e);
            
            // Placeholder text is drawn in the grey italic style; all other text uses the style
            // captured at construction.
            this.Foreground = IsDefaultText ? EmptyBrush : defaultBrush;
            this.FontStyle = IsDefaultText ? EmptyTextStyle : defaultFontStyle;
        }

        protected override void OnGotKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnGotKeyboardFocus(e);

            // On focus, the placeholder is replaced by the normalized scale text with no number,
            // and the caret goes to its end.
            if (IsDefaultText)
            {
                this.Text = BaseScaleString;
                var index = this.Text.Length;
                if (index == 0)
                    return;
                
                this.SelectionStart = index;
            }
        }

        protected override void OnLostKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnLostKeyboardFocus(e);

            //reset text if nothing is entered or default text is shown
            if(IsEmpty || Text == BaseScaleString)
                this.Text = Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.EnterCustomScale;
   
        }

        public bool IsEmpty
        {
            get { return string.IsNullOrWhiteSpace(this.Text); }
        }

        public bool IsDefaultText
        {
            // Exact, case-sensitive match against the placeholder resource.
            get { return this.Text.Equals(Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.EnterCustomScale); }
        }

        public Brush EmptyBrush { get; set; }

        public FontStyle EmptyTextStyle { get; set; }

        bool scaleChanged;

        /// <summary>
        /// Get or set the ScaleDenominator value for this control.
        /// </summary>
        public double ScaleDenominator
        {
            get 
            {
                double value;
                // Any text that does not parse, including the placeholder, yields NaN.
                if (!this.TryGetScaleDenominator(out value))
                    return double.NaN;

                return value;
            }
            // Rejected values leave the text unchanged. Accepted values are truncated to a whole
            // number, so 2500.7 is shown as 2500. scaleChanged makes the next show keep this text
            // instead of the placeholder.
            set
            {
                //reject anything that doesn't look like vaguely valid scale ratio input, to prevent scale numbers out of range
                if (!value.IsValid() || value <= 0 || value > long.MaxValue) //the scale denominator is converted to a whole number, so it cannot exceed long.MaxValue
                {
                    return;
                }


                this.Text = String.Format(Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources.NormalizedMapScaleText, (long)value);
                this.scaleChanged = true;                
            }
        }

        /// <summary>
        /// Accepts exactly one colon, a left part that parses to 1 and a positive right part.
        /// "1:2500" gives 2500, while "2:5000", "1:0" and text without a colon fail. Parsing uses
        /// the current culture.
        /// </summary>
        private Boolean TryGetScaleDenominator(out Double scaleDenominator)
        {
            scaleDenominator = Double.NaN;
            string text = Text.Trim();
            string[] splitText = text.Split(':');
            if (splitText == null || 2 != splitText.Length)
                return false;
            
            double tmp;            
            if (!double.TryParse(splitText[0], out tmp) || 1 != tmp)
                return false;

            if (!double.TryParse(splitText[1], out scaleDenominator) || !scaleDenominator.IsValid() || scaleDenominator <= 0)
                return false;

            return true;
        }
    }

    public class ScaleEventArgs : EventArgs
    {
        public ScaleEventArgs(double scaleDenominator)
        {
            this.ScaleDenominator = scaleDenominator;
        }

        public double ScaleDenominator { get; private set; }
    }



    public class AcMapLayoutElementInteractionHookEventArgs : System.ComponentModel.CancelEventArgs
    {
        public AcMapLayoutElementInteractionHookEventArgs()
        {

        }
    }
}
