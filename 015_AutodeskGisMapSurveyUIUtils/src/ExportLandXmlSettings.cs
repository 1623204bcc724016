/*
 * Holds the settings for a LandXML export as SurveyProperty values, each wrapping a value and a
 * null flag. Attributes on each property tell a property-browsing editor how to group, order,
 * describe and edit it. Version and the three units start with fixed non-null defaults, while the
 * other values are built with the parameterless SurveyProperty constructor. The FileName setter is
 * the only one that changes what it is given, forcing an .xml extension. IsUnitsValid lets callers
 * check that each unit is set before exporting.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using Autodesk.Gis.Map.Survey.HelperClasses;
using Autodesk.Gis.Map.Survey.Resources;
using Autodesk.Gis.Map.US.Survey.Common;
using System.Threading;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    [TypeConverter(typeof(PropertySorterConverter))]
    class ExportLandXmlSettings
    {
        #region attributes
        /// <summary>
        /// Starts with the parameterless SurveyProperty; the FileName setter is the only place
        /// where the path gets normalized.
        /// </summary>
        private SurveyProperty filePath = new SurveyProperty();
        /// <summary>
        /// The (false, value) constructor builds a non-null property. The default version "1.2" is
        /// also the first entry in the Version choice list.
        /// </summary>
        private SurveyProperty version = new SurveyProperty(false, "1.2");
        private SurveyProperty name = new SurveyProperty();
        private SurveyProperty description = new SurveyProperty();
        private SurveyProperty timeStamp = new SurveyProperty();
        private SurveyProperty landXmlId = new SurveyProperty();
        private SurveyProperty readOnly = new SurveyProperty();
        private SurveyProperty language = new SurveyProperty();
        private SurveyProperty state = new SurveyProperty();
        /// <summary>
        /// Each unit default appears in its property's choice list, so IsUnitsValid holds until a
        /// caller assigns a null unit.
        /// </summary>
        private SurveyProperty elevationUnit = new SurveyProperty(false, "meter");
        private SurveyProperty linearUnit = new SurveyProperty(false, "meter");
        private SurveyProperty angularUnit = new SurveyProperty(false, "radians");
        #endregion
        #region constructors
        public ExportLandXmlSettings()
        { }
        #endregion
        #region properties
        [GlobalizedCategory("ExpFileLandXmlCat", 1)]
        [PropertyOrder(0)]       
        [GlobalizedDescription("FileExpLandXmlDesc")]
        [Editor(typeof(SaveFileDialogEditor), typeof(UITypeEditor)),
         KeyValue("LandXML"), TitleValue("LandXmlExportTitle")]
        public SurveyProperty FileName
        {
            get 
            { 
                return filePath; 
            }
            set 
            {
                // A null property is stored untouched, and only a non-null one has its path
                // normalized.
                if (!value.IsNull)
                {
                    string path = value.Value.ToString();

                    // Example: "C:\data\site" does not end in .xml, so it becomes
                    // "C:\data\site.xml". "site.XML" passes this case-insensitive check, and
                    // ChangeExtension below rewrites it to "site.xml". A path ending in a
                    // backslash gets no suffix here.
                    if (!path.EndsWith("\\") &&
                        !path.EndsWith(".xml", true, Thread.CurrentThread.CurrentCulture))
                    {
                        path += ".xml";
                        value.Value = path;
                    }

                    // ChangeExtension replaces only the last extension. After the append above,
                    // "site.txt" becomes "site.txt.xml", not "site.xml".
                    value.Value = Path.ChangeExtension(path, ".xml");
                }

                // The same SurveyProperty instance the caller passed is stored, so its Value now
                // holds the normalized path.
                this.filePath = value; 
            }
        }

        /// <summary>
        /// The version choices are offered as strings through EnumStringConverter, and the field
        /// default "1.2" is the first of them.
        /// </summary>
        [CollectionString("1.2, 1.1, 1.0", false)]
        [GlobalizedCategory("ExpFileLandXmlCat", 1)]
        [PropertyOrder(1)]
        [GlobalizedDescription("VerExpLandXmlDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        public SurveyProperty Version
        {
            get 
            { 
                return version; 
            }
            set 
            { 
                this.version = value; 
            }
        }

        [TypeConverter(typeof(StringDataConverter))]
        [GlobalizedCategory("SurveyProjectCat", 2)]
        [PropertyOrder(2)]
        [GlobalizedDescription("SurveyProjectNameDesc")]
        public SurveyProperty Name
        {
            get 
            { 
                return name; 
            }
            set 
            { 
                this.name = value; 
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 2)]
        [PropertyOrder(3)]
        [TypeConverter(typeof(StringDataConverter))]
        [GlobalizedDescription("SurveyProjectDescriptionDesc")]
        public SurveyProperty Description
        {
            get 
            { 
                return description; 
            }
            set 
            { 
                this.description = value; 
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 2), PropertyOrder(4), 
         GlobalizedDescription("SurveyProjectTimeStampDesc"), 
         Editor(typeof(DateTimeEditor), typeof(UITypeEditor))]
        public SurveyProperty TimeStamp
        {
            get 
            { 
                return timeStamp; 
            }
            set 
            { 
                this.timeStamp = value; 
            }
        }

        [TypeConverter(typeof(IntDataConverter))]
        [GlobalizedCategory("SurveyProjectCat", 2)]
        [PropertyOrder(5)]
        [GlobalizedDescription("SurveyProjectLandXmlIdDesc")]
        public SurveyProperty LandXmlId
        {
            get 
            { 
                return landXmlId; 
            }
            set 
            { 
                this.landXmlId = value; 
            }
        }

        [TypeConverter(typeof(BooleanDataConverter))]
        [GlobalizedCategory("SurveyProjectCat", 2)]
        [GlobalizedDescription("SurveyProjectReadOnlyDesc")]
        [PropertyOrder(6)]
        public SurveyProperty ReadOnly
        {
            get 
            { 
                return readOnly; 
            }
            set 
            { 
                this.readOnly = value; 
            }
        }

        [TypeConverter(typeof(StringDataConverter))]
        [GlobalizedCategory("SurveyProjectCat", 2)]
        [GlobalizedDescription("SurveyProjectLanguageDesc")]
        [PropertyOrder(7)]
        public SurveyProperty Language
        {
            get 
            { 
                return language; 
            }
            set 
            { 
                this.language = value; 
            }
        }

        /// <summary>
        /// Unlike the unit lists, State has no default and starts as whatever the parameterless
        /// SurveyProperty holds.
        /// </summary>
        [GlobalizedCategory("SurveyProjectCat", 2)]
        [PropertyOrder(8)]
        [GlobalizedDescription("SurveyProjectStateDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("abandoned, destroyed, existing, proposed")]
        public SurveyProperty State
        {
            get 
            { 
                return state; 
            }
            set 
            { 
                this.state = value; 
            }
        }

        [CollectionString("meter, kilometer, feet, miles", false)]
        [GlobalizedCategory("SurveyUnitsCat", 3)]
        [PropertyOrder(9)]
        [GlobalizedDescription("SurveyUnitsElevationUnitDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        public SurveyProperty ElevationUnit
        {
            get 
            { 
                return elevationUnit; 
            }
            set 
            { 
                this.elevationUnit = value; 
            }
        }

        [TypeConverter(typeof(EnumStringConverter))]
        [GlobalizedCategory("SurveyUnitsCat", 3)]
        [PropertyOrder(10)]
        [CollectionString("foot, USSurveyFoot, inch, mile, millimeter, centimeter, meter, kilometer", false)]
        [GlobalizedDescription("SurveyUnitsLinearUnitDesc")]
        public SurveyProperty LinearUnit
        {
            get 
            { 
                return linearUnit; 
            }
            set 
            { 
                this.linearUnit = value; 
            }
        }

        [GlobalizedCategory("SurveyUnitsCat", 3)]
        [PropertyOrder(2)]
        [CollectionString("radians, grads, \"decimal degrees\", \"decimal dd.mm.ss\"", false)]
        [GlobalizedDescription("SurveyUnitsAngularUnitDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        public SurveyProperty AngularUnit
        {
            get 
            { 
                return angularUnit; 
            }
            set 
            { 
                this.angularUnit = value; 
            }
        }

        /// <summary>
        /// Hidden from the editor. It is true only when none of the three unit properties is null,
        /// so setting any unit to null through its setter makes it false.
        /// </summary>
        [Browsable(false)]
        public bool IsUnitsValid
        { 
            get 
            { 
                return !elevationUnit.IsNull && !linearUnit.IsNull && !angularUnit.IsNull;
            }
        }
        #endregion
    }
}
