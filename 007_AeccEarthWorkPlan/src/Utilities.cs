/*
 * Static helpers for the plug-in: parsing degree, minute and second text into radians, rounding
 * and formatting numbers as text, comparing doubles with a tolerance, finding a polyline's 2D
 * vertex extents, converting colors between AutoCAD and Windows types, and starting a PDF viewer
 * or AutoCAD help. The static methods keep no state between calls, while the public static fields
 * are mutable and shared process-wide. The nested BooleanListBoxEditor pairs a two-item list box
 * with the property grid's editor service, and its selection handler closes the drop-down that
 * EditValue opened.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace AeccEarthWorkPlan
{
    using AeccEarthWorkPlan.Properties;

    using Autodesk.AECC.Interop.Land;

    using Microsoft.VisualBasic;
    using Microsoft.Win32;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Geometry;

    using Autodesk.AutoCAD.Colors;

    using Autodesk.AutoCAD.Interop.Common;

    using Autodesk.AutoCAD.ApplicationServices;

    using Autodesk.Civil.DatabaseServices;

    using Surface = Autodesk.Civil.DatabaseServices.Surface;

    internal class Utilities
    {
        public const short VK_ESCAPE = 27;
        public const double PI = 3.14159265358979;
        /// <summary>
        /// Sentinel that StringToAngle2 returns, unconverted, for text it cannot parse; as a static
        /// field rather than a constant, any code can reassign it.
        /// </summary>
        public static int ERROR = -2;
        public const double CancelValue = -99999.999;
        public static double[] BasePoint = new double[3];
        public static double trash_data = -99999.99;
        public static EO_Setting EarthWorkSetting;

        /// <summary>
        /// Returns radians from text that is either a plain number of degrees or an ordered
        /// combination of whole degrees, minutes and seconds, each ended by its marker: the
        /// str_Utilities_DegreeSymbol resource, an apostrophe, or a double quote. Text left over
        /// after the last part returns ERROR. Example: 30 plus the degree marker, then 15' and 36"
        /// gives 30 + 15/60 + 36/3600 = 30.26 degrees, about 0.5281 radians.
        /// </summary>
        public static double StringToAngle2(string angle)
        {
            System.Double totalDegrees = 0;
            System.Double degrees = 0;
            System.String temp;
            System.Double minutes = 0;
            System.String str = null;
            System.Double seconds = 0;
            System.Int32 index;

            // A plain number in the current culture is taken as degrees and skips all marker
            // parsing; a null string converts to 0 here and yields 0 radians.
            try
            {
                totalDegrees = Convert.ToDouble(angle);
            }
            catch (System.Exception)
            {
                index =  angle.IndexOf(Resources.str_Utilities_DegreeSymbol);
                if (index != - 1 )
                {
                    temp =  angle.Remove(index);
                    // A length one less than the input means only one character follows the degree
                    // digits, as when a one-character marker ends the text; the degrees may then
                    // be fractional, so 12.5 followed by the marker gives 12.5 degrees.
                    if (temp.Length ==  angle.Length - 1 )
                    {
                        try
                        {
                            degrees = Convert.ToDouble(temp);
                            totalDegrees =  totalDegrees + degrees;
                        }
                        catch (System.Exception e)
                        {
                            return ERROR;
                        }
                    }
                    else
                    {
                        try
                        {
                            // When more text follows the marker, the degrees must be whole:
                            // Convert.ToInt32 rejects 12.5 and the catch returns ERROR. The marker
                            // and everything before it are then removed, so the minute search runs
                            // on the remainder.
                            degrees = Convert.ToInt32(temp);
                            totalDegrees =  totalDegrees + degrees;
                            angle =  angle.Remove(0, index - 0 + 1);

                            index =  angle.IndexOf("'");
                            if (index != - 1 )
                            {
                                str =  angle.Remove(index);
                                try
                                {
                                    minutes = Convert.ToInt32(str);
                                    // minutes is a double, so the division keeps fractions: 15
                                    // minutes adds 0.25 degrees.
                                    totalDegrees =  totalDegrees + minutes / 60 ;
                                    angle =  angle.Remove(0, index - 0 + 1);

                                    index =  angle.IndexOf("\"");
                                    if (index != - 1 )
                                    {
                                        temp =  angle.Remove(index);
                                        try
                                        {
                                            seconds = Convert.ToDouble(temp);
                                            totalDegrees =  totalDegrees + seconds / 3600 ;
                                            angle =  angle.Remove(0, index - 0 + 1);

                                            if (angle.Length != 0)
                                                return ERROR;
                                        }
                                        catch (System.Exception e)
                                        {
                                            return ERROR;
                                        }

                                    }
                                    else
                                    {
                                        if (angle.Length != 0)
                                            return ERROR;
                                    }

                                }
                                catch (System.Exception e)
                                {
                                    return ERROR;
                                }

                            }
                            else
                            {
                                // Degrees followed directly by seconds, with no minute part, are
                                // rejected, as is any other leftover text.
                                index =  angle.IndexOf("\"");
                                if (index == - 1 )
                                {
                                    if (angle.Length != 0)
                                        return ERROR;
                                }
                                else
                                    return ERROR;
                            }
                        }
                        catch (System.Exception e)
                        {
                            return ERROR;
                        }
                    }
                }
                else
                {
                    // Without a degree marker, the text may start with minutes. Fractional minutes
                    // are allowed only when the apostrophe is the last character (15.5' adds about
                    // 0.2583 degrees); if seconds follow, the minutes must be whole.
                    index =  angle.IndexOf("'");
                    if (index != - 1 )
                    {
                        str =  angle.Remove(index);
                        if (str.Length ==  angle.Length - 1 )
                        {
                            try
                            {
                                minutes = Convert.ToDouble(str);
                                totalDegrees =  totalDegrees + minutes / 60 ;
                            }
                            catch (System.Exception e)
                            {
                                return ERROR;
                            }
                        }
                        else
                        {
                            try
                            {
                                minutes = Convert.ToInt32(str);
                                totalDegrees =  totalDegrees + minutes / 60 ;
                                angle =  angle.Remove(0, index - 0 + 1);

                                index =  angle.IndexOf("\"");
                                if (index != - 1 )
                                {
                                    temp =  angle.Remove(index);
                                    try
                                    {
                                        seconds = Convert.ToDouble(temp);
                                        totalDegrees =  totalDegrees + seconds / 3600 ;
                                        angle =  angle.Remove(0, index - 0 + 1);

                                        if (angle.Length != 0)
                                            return ERROR;
                                    }
                                    catch (System.Exception e)
                                    {
                                        return ERROR;
                                    }

                                }
                                else
                                {
                                    if (angle.Length != 0)
                                        return ERROR;
                                }
                            }
                            catch (System.Exception e)
                            {
                                return ERROR;
                            }
                        }
                    }
                    else
                    {
                        // Seconds alone can be fractional; text that is not a plain number and
                        // contains none of the three markers returns ERROR.
                        index =  angle.IndexOf("\"");
                        if (index != - 1 )
                        {
                            temp =  angle.Remove(index);
                            try
                            {
                                seconds = Convert.ToDouble(temp);
                                totalDegrees =  totalDegrees + seconds / 3600 ;
                            }
                            catch (System.Exception e)
                            {
                                return ERROR;
                            }
                        }
                        else
                        {
                            return ERROR;
                        }
                    }
                }
            }
            // Only successful parses reach this step, because every ERROR return above leaves the
            // method first.
            totalDegrees =  totalDegrees * PI / 180 ;
            return totalDegrees;
        }

        /// <summary>
        /// Cuts the system folder path at its last backslash, giving the parent folder without a
        /// trailing separator.
        /// </summary>
        public static string WindowsPath()
        {
            System.String returnString = Environment.GetFolderPath(Environment.SpecialFolder.System);
            return returnString.Remove( returnString.LastIndexOf("\\") );
        }

        /// <summary>
        /// Formats value with prec decimals (0 to 8) by rounding to nearest, then for aeccRoundDown
        /// or aeccRoundUp moves one unit of the last decimal when the rounding went the wrong way.
        /// Magnitudes of 1e10 or more skip all of this and are written in scientific notation with
        /// 14 mantissa decimals.
        /// </summary>
        public static string RoundVal(double value, int prec, AeccRoundingType roundType)
        {
            System.String returnVal = null;
            System.Double val;
            System.String temp = null;

            if ( Math.Abs(value) < 10000000000 )
            {
                val = value;
                // A prec outside 0 to 8 matches no case and leaves temp null, so with
                // aeccRoundNoRound the method returns null.
                switch ( prec )
                {
                    case 0:
                        temp = val.ToString("#0");
                        break;
                    case 1:
                        temp = val.ToString("#0.0");
                        break;
                    case 2:
                        temp = val.ToString("#0.00");
                        break;
                    case 3:
                        temp = val.ToString("#0.000");
                        break;
                    case 4:
                        temp = val.ToString("#0.0000");
                        break;
                    case 5:
                        temp = val.ToString("#0.00000");
                        break;
                    case 6:
                        temp = val.ToString("#0.000000");
                        break;
                    case 7:
                        temp = val.ToString("#0.0000000");
                        break;
                    case 8:
                        temp = val.ToString("#0.00000000");
                        break;
                }

                // The rounded text is parsed back in the same culture ToString used; precVal is
                // one unit of the last kept decimal, for example 0.01 for prec 2.
                if ( roundType != AeccRoundingType.aeccRoundNoRound )
                {
                    val = Convert.ToDouble(temp);
                    System.Double precVal = Math.Pow(10, -1 * prec);

                    if ( roundType == AeccRoundingType.aeccRoundDown )
                    {
                        // Because magnitudes are compared, both signs work. At prec 2, 2.346
                        // formats as 2.35, which is larger, so 0.01 is removed to give 2.34, and
                        // -2.346 gives -2.34.
                        if ( Math.Abs(val) > Math.Abs(value) )
                        {
                            val = Math.Abs(val) - precVal;
                            if ( value < 0 )
                                val = -1 * val;
                        }
                    }
                    else
                    {
                        // Only aeccRoundUp is corrected here; other types keep the nearest-rounded
                        // value. At prec 2, 2.341 formats as 2.34, which is smaller, so 0.01 is
                        // added to give 2.35.
                        if ( roundType == AeccRoundingType.aeccRoundUp && Math.Abs(val) < Math.Abs(value) )
                        {
                            val = Math.Abs(val) + precVal;
                            if ( value < 0 )
                                val = -1 * val;
                        }
                    }

                    // Default ToString drops the fixed decimal count, so 2.291 rounded up at prec
                    // 2 comes back as 2.3 rather than 2.30.
                    temp = val.ToString();
                }

                returnVal = temp;
            }
            else
                returnVal = value.ToString("0.00000000000000E+00");

            return returnVal;
        }
        
        /// <summary>
        /// Uses an absolute tolerance of 1e-6 regardless of magnitude; NaN on either side gives
        /// false.
        /// </summary>
        public static bool IsEqual(double nVal1, double nVal2)
        {
            System.Boolean flag = false;
            if ( Math.Abs(nVal2 - nVal1) < 0.000001 )
                flag = true;

            return flag;
        }
        
        /// <summary>
        /// Clamps nNumber to the range 0 to 10 and builds a pattern with that many fixed decimals,
        /// so 3 gives #0.000 and 0 gives #0.
        /// </summary>
        public static string FormatDouble(double nDouble, int nNumber)
        {
            System.Int32 num;
            System.String str = "#0";
            if ( nNumber < 0 )
                nNumber = 0;
            else
            {
                if ( nNumber > 10 )
                    nNumber = 10;
            }

            num = 1;
            while ( num <= nNumber )
            {
                if ( num == 1 )
                    str += ".0";
                else
                    str += "0";

                num++;
            }

            return Strings.Format(nDouble, str);
        }

        /// <summary>
        /// Takes the executable from the registered PDF open command and starts it with parameters
        /// that select the page. A missing key or value throws inside the try and shows the install
        /// prompt instead; errors from Process.Start reach the caller.
        /// </summary>
        public static void OpenPDFPage(string PDFFilePath, int page)
        {
            System.String str;

            try
            {
                str = Registry.ClassesRoot.OpenSubKey("AcroExch.Document\\Shell\\Open\\Command").GetValue("").ToString();
                str = str.Trim( '\"' );
                // After the surrounding quotes are trimmed, everything past the last .exe is cut
                // off, leaving only the executable path.
                str = str.Remove( str.LastIndexOf(".exe") + ".exe".Length );
            }
            catch ( System.Exception e )
            {
                EWPApplication.MessageBox(Resources.PromptPleaseInstallAcrobatReader);
                return;
            }

            System.Diagnostics.Process.Start(str, "/A \"page=" + page + "\" \"" + PDFFilePath + "\"");
        }
        
        public static void OpenHelp(string topic)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(string.Empty, topic);
        }


        /// <summary>
        /// Fills indices 0 and 1 of both arrays in place, so each array must already hold at least
        /// two elements. The first vertex seeds both corners and each later vertex widens them, so
        /// only vertex positions count. With no vertices, the arrays stay unchanged.
        /// </summary>
        public static void Polyline_GetBoundingBox(Polyline polyline, ref double[] MaxPoint, ref double[] MinPoint)
        {
            for ( System.Int32 i = 0; i < polyline.NumberOfVertices; i++ )
            {
                if ( i == 0 )
                {
                    MaxPoint[0] = polyline.GetPoint2dAt(i).X;
                    MaxPoint[1] = polyline.GetPoint2dAt(i).Y;

                    MinPoint[0] = polyline.GetPoint2dAt(i).X;
                    MinPoint[1] = polyline.GetPoint2dAt(i).Y;
                }
                else
                {
                    MaxPoint[0] = MaxPoint[0] < polyline.GetPoint2dAt(i).X ? polyline.GetPoint2dAt(i).X : MaxPoint[0];
                    MaxPoint[1] = MaxPoint[1] < polyline.GetPoint2dAt(i).Y ? polyline.GetPoint2dAt(i).Y : MaxPoint[1];

                    MinPoint[0] = MinPoint[0] > polyline.GetPoint2dAt(i).X ? polyline.GetPoint2dAt(i).X : MinPoint[0];
                    MinPoint[1] = MinPoint[1] > polyline.GetPoint2dAt(i).Y ? polyline.GetPoint2dAt(i).Y : MinPoint[1];
                }

            }
        }
        

        /// <summary>
        /// Puts red in the lowest byte: the ARGB hex string's last six digits, RRGGBB, are
        /// reordered to BBGGRR. For example, red 0x12, green 0x34 and blue 0x56 at full alpha give
        /// ff123456, then 563412, which is 5649426.
        /// </summary>
        public static long SetRGBValue(Color color)
        {
            System.String sRGB = System.Convert.ToString(color.ColorValue.ToArgb(), 16);
            sRGB = sRGB.Substring(sRGB.Length - 6);
            System.String t1 = sRGB.Substring(0, 2);
            System.String t2 = sRGB.Substring(2, 2);
            System.String t3 = sRGB.Substring(4, 2);
            return Convert.ToInt64(t3 + t2 + t1, 16);
        }


        public static Color AcadAcCmColorToColor(AcadAcCmColor acad_color)
        {
            return Color.FromRgb((byte)(acad_color.Red), (byte)(acad_color.Green), (byte)(acad_color.Blue));
        }

        public static System.Drawing.Color AcadAcCmColorToSystemColor(AcadAcCmColor acad_color)
        {
            return System.Drawing.Color.FromArgb((acad_color.Red), (acad_color.Green), (acad_color.Blue));
        }

        // Summary:
        //     表示 System.Boolean 属性的编辑器。

        public class BooleanListBoxEditor : UITypeEditor
        {
            /// <summary>
            /// Shared by every EditValue call on this instance; its items are the two resource
            /// strings, not Boolean values.
            /// </summary>
            private ListBox listBox;
            /// <summary>
            /// EditValue stores it before opening the drop-down, and the selection handler clears
            /// it after a pick.
            /// </summary>
            private IWindowsFormsEditorService service;
            //
            // Summary:
            //     初始化 AeccEarthWorkPlan.Utilities.BooleanListBoxEditor 类的新实例。

            public BooleanListBoxEditor()
            {
                System.Int32 num = 2;
                this.listBox = new ListBox();

                this.listBox.BorderStyle = BorderStyle.None;
                this.listBox.Items.Clear();

                this.listBox.BeginUpdate();
                this.listBox.Items.Add(Resources.NameTrue);
                this.listBox.Items.Add(Resources.NameFalse);
                this.listBox.EndUpdate();

                this.listBox.Size = new System.Drawing.Size(10, this.listBox.Font.Height * num);
                this.listBox.SelectedIndexChanged += OnSelectedIndexChanged;
            }

            // Summary:
            //     编辑指定对象的值。
            //
            // 参数:
            //   context:
            //     与此编辑器关联的上下文信息。
            //
            //   provider:
            //     此编辑器应使用的服务提供程序。
            //
            //   value:
            //     要编辑的对象值。
            //
            // 返回结果:
            //     已编辑的对象值。
            public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
            {
                // The service is cleared before the selection reset because setting SelectedIndex
                // to -1 can raise SelectedIndexChanged; with no service, the handler then does
                // nothing. The reset also keeps a pick from an earlier edit from being returned.
                this.service = null;
                this.listBox.SelectedIndex = -1;
                service = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
                if (service != null)
                {
                    // Blocks until the drop-down closes, either through OnSelectedIndexChanged
                    // after a pick or when the user dismisses it; the resource string picked is
                    // returned as is.
                    service.DropDownControl(this.listBox);
                    if (listBox.SelectedItem != null)
                    {
                        return listBox.SelectedItem;
                    }
                }
                return value;
            }
            //
            // Summary:
            //     获取编辑此对象值的编辑器样式。
            //
            // 参数:
            //   context:
            //     与此编辑器关联的 System.ComponentModel.ITypeDescriptorContext。
            //
            // 返回结果:
            //     System.Drawing.Design.UITypeEditorEditStyle 值，指示由此编辑器当前为该 context 指定的编辑样式。

            public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
            {
                // A read-only property gets no drop-down button; without a context or instance,
                // the base style applies.
                if ( context != null && context.Instance != null )
                {
                    if ( context.PropertyDescriptor.IsReadOnly )
                        return UITypeEditorEditStyle.None;

                    return UITypeEditorEditStyle.DropDown;
                }

                return base.GetEditStyle(context);
            }
            //
            // Summary:
            //     应用编辑值后引发。
            //
            // 参数:
            //   sender:
            //     事件的源。
            //
            //   e:
            //     包含该事件数据的 System.EventArgs。
            void OnSelectedIndexChanged(object sender, EventArgs e)
            {
                // Closes the drop-down only when EditValue opened one; clearing the service makes
                // later index changes do nothing until the next EditValue.
                if (this.service != null)
                {
                    service.CloseDropDown();
                    this.service = null;
                }
            }
        }
    }
}
