using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    /// <summary>
    /// The helpers of <see cref="Utils"/> whose signatures name WPF types, moved out of it so that
    /// the rest of Utils loads where WPF is absent.
    /// </summary>
    internal static class WpfUtils
    {
        /// <summary>
        /// Creates a read-only WPF BitmapImage from a path.
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static BitmapImage GetBitmapImage(string path)
        {
            // Missing paths return null instead of throwing.
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return null;

            BitmapImage biSwatch = new BitmapImage();

            biSwatch.BeginInit();

            // The file is read into memory so the image does not hold the file open after loading.
            byte[] imageBytes = File.ReadAllBytes(path);
            biSwatch.StreamSource = new MemoryStream(imageBytes);

            biSwatch.EndInit();

            return biSwatch;
        }

        /// <summary>
        /// Find the visual parent and return it.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="element"></param>
        /// <returns></returns>
        public static T FindVisualParent<T>(UIElement element) where T : UIElement
        {
            // The element itself is checked first, so an element of type T returns itself.
            for (UIElement parent = element; null != parent; parent = VisualTreeHelper.GetParent(parent) as UIElement)
            {
                T parentObj = parent as T;
                if (null != parentObj )
                {
                    return parentObj;
                }
            }

            return null;
        }

        /// <summary>
        /// Find the first visual child and return it.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="element"></param>
        /// <returns></returns>
        public static T FindVisualChild<T>(UIElement element) where T : UIElement
        {
            T elementAsT = element as T;
            if (null != elementAsT)
                return elementAsT;

            int count = VisualTreeHelper.GetChildrenCount(element);
            for (int i = 0; i < count; i++)
            {
                DependencyObject obj = VisualTreeHelper.GetChild(element, i);
                if (obj is T)
                    return (T)obj;

                // Depth-first search; a child that is not a UIElement is passed as null.
                obj = FindVisualChild<T>(obj as UIElement);
                if(null != obj)
                    return (T)obj;
            }
            return null;
        }

        public static System.Windows.Media.Color AcadColor2MediaColor(Autodesk.AutoCAD.Colors.Color acadColor)
        {
            System.Windows.Media.Color mediaColor = new System.Windows.Media.Color();
            mediaColor.R = acadColor.ColorValue.R;
            mediaColor.G = acadColor.ColorValue.G;
            mediaColor.B = acadColor.ColorValue.B;
            // Alpha comes from the AutoCAD color value as given.
            mediaColor.A = acadColor.ColorValue.A;

            return mediaColor;
        }

        public static Autodesk.AutoCAD.Colors.Color MediaColor2AcadColor(System.Windows.Media.Color mediaColor)
        {
            // Alpha is dropped; the result is a true color from red, green and blue only.
            string colorString = string.Format("{0},{1},{2}", mediaColor.R, mediaColor.G, mediaColor.B);

            Autodesk.AutoCAD.Colors.ColorConverter converter = new Autodesk.AutoCAD.Colors.ColorConverter();
            return converter.ConvertFromString(colorString) as Autodesk.AutoCAD.Colors.Color;
        }
    }
}
