/*
 * Holds a map's name, background colour and extent for binding. Each setter goes through
 * BaseViewModel.SetValue with the property's name.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using OSGeo.MapGuide;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.AutoCAD.Colors;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    public class MapViewModel : BaseViewModel
    {
        #region Members
        string name;
        MgEnvelope extent;
        Color backgroundColor;
        #endregion

        #region Properties
        public string Name
        {
            get { return name; }
            set
            {
                // Remove whitespace at front and end of string 
                value = value.Trim();
                // The trimmed text is what gets stored, so "  Site A " is kept as "Site A". A null
                // value throws on Trim before SetValue is reached.
                SetValue<string>(ref name, value, "Name");
            }
        }

        public Color BackGroundColor
        {
            get { return backgroundColor; }
            set { SetValue<Color>(ref backgroundColor, value, "BackGroundColor"); }
        }

        public MgEnvelope Extent
        {
            get { return extent; }
            set { SetValue<MgEnvelope>(ref extent, value, "Extent"); }
        }
        #endregion
    }
}
