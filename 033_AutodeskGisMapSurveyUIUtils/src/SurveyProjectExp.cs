/*
 * Wraps a survey project object so that a property grid can show and edit it. Each scalar property
 * reads and writes through the base class indexer. The indexer key is the same as the property
 * name, such as "Name" or "CRC". The attributes on each property give its grid category, localized
 * description, converter or editor, and order. Application, CoordinateSystem and Units are nested
 * wrapper objects fetched by GetCurstomValue, so the grid can show them as child rows. ToString
 * returns a localized label, so the grid shows that text for the object rather than its type name.
 */
using Autodesk.Gis.Map.Survey.Resources;
using Autodesk.Gis.Map.Survey;
using System.ComponentModel;
using System;
using System.Drawing.Design;
using Autodesk.Gis.Map.Utilities;
using Autodesk.Gis.Map.ImportExport;
using System.Runtime.InteropServices;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    /// <summary>
    /// The class-level PropertySorterConverter is paired with the PropertyOrder values below: Name
    /// 0, FileName 1, Description 2, TimeStamp 3, and the three nested objects Int32.MaxValue, the
    /// largest order used here.
    /// </summary>
    [StructLayout(LayoutKind.Auto, CharSet = CharSet.Auto)]
    [TypeConverter(typeof(PropertySorterConverter))]
    public class SurveyProjectExp : SurveyBaseExp
    {
        /// <summary>
        /// Holds the project object exactly as passed to the constructor; this class only stores it
        /// and returns it through SurveyObject.
        /// </summary>
        private object objToExp;

        /// <summary>
        /// No null or type check is made, so whatever is passed in is what SurveyObject later
        /// returns.
        /// </summary>
        public SurveyProjectExp(object val)
        {
            objToExp = val;
        }

        /// <summary>
        /// Gives the base class the wrapped object.
        /// </summary>
        public override object SurveyObject
        {
            get
            {
                return objToExp;
            }
        }

        /// <summary>
        /// The label is looked up each time it is needed, so it follows the current localization.
        /// </summary>
        public override string ToString()
        {
            string projName = LocalizedStrings.GetString("SurveyProjectName");
            return projName;
        }

        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectLandXmlIdDesc")]
        [TypeConverter(typeof(IntDataConverter))]
        [ReadOnly(false)]
        public SurveyProperty LandXmlId
        {
            get
            {
                // Each property's key string must match the base storage key exactly; a typo would
                // read and write a different entry.
                return base["LandXmlId"];
            }
            set
            {
                base["LandXmlId"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectNameDesc")]
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(0)]
        public SurveyProperty Name
        {
            get
            {
                return base["Name"];
            }
            set
            {
                // Name is the only property here that is passed to CheckKeyValue before it is
                // stored, so its value goes through a check that no other field gets.
                base.CheckKeyValue(value);
                base["Name"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectFileNameDesc")]
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(1)]
        public SurveyProperty FileName
        {
            get
            {
                return base["FileName"];
            }
            set
            {
                base["FileName"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectDescriptionDesc")]
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(2)]
        public SurveyProperty Description
        {
            get
            {
                return base["Description"];
            }
            set
            {
                base["Description"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectCRCDesc")]
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        public SurveyProperty CRC
        {
            get
            {
                return base["CRC"];
            }
            set
            {
                // The value is checked against int before it is stored, even though the grid
                // converter for this property is StringDataConverter.
                base.CheckValueForType(value, typeof(int));
                base["CRC"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectLanguageDesc")]
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        public SurveyProperty Language
        {
            get
            {
                return base["Language"];
            }
            set
            {
                base["Language"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectVersionInfoDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("1.0, 1.1, 1.2")]
        [ReadOnly(false)]
        public SurveyProperty VersionInfo
        {
            get
            {
                return base["VersionInfo"];
            }
            set
            {
                base["VersionInfo"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectStateDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("abandoned, destroyed, existing, proposed")]
        [ReadOnly(false)]
        public SurveyProperty State
        {
            get
            {
                return base["State"];
            }
            set
            {
                base["State"] = value;
            }
        }

        /// <summary>
        /// This property only shares its name with the ReadOnly attribute above it; it holds a
        /// boolean data value of the project. The [ReadOnly(false)] attribute is what keeps the row
        /// editable in the grid.
        /// </summary>
        [GlobalizedCategory("SurveyProjectCat", 0)]
        [GlobalizedDescription("SurveyProjectReadOnlyDesc")]
        [TypeConverter(typeof(BooleanDataConverter))]
        [ReadOnly(false)]
        public SurveyProperty ReadOnly
        {
            get
            {
                return base["ReadOnly"];
            }
            set
            {
                base["ReadOnly"] = value;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectTimeStampDesc")]
        [Editor(typeof(DateTimeEditor), typeof(UITypeEditor))]
        [ReadOnly(false)]
        [PropertyOrder(3)]
        public SurveyProperty TimeStamp
        {
            get
            {
                return base["TimeStamp"];
            }
            set
            {
                base["TimeStamp"] = value;
            }
        }

        /// <summary>
        /// The nested wrappers have only getters; editing happens on their own properties, not by
        /// replacing the object.
        /// </summary>
        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectApplicationDesc")]
        [TypeConverter(typeof(PropertySorterConverter))]
        [ReadOnly(false)]
        [PropertyOrder(Int32.MaxValue)]
        public SurveyApplicationExp Application
        {
            get
            {
                // The "as" cast returns null if GetCurstomValue gives back null or an object of
                // another type, so the grid row would then be empty.
                return GetCurstomValue(typeof(SurveyApplicationExp), "Application") as SurveyApplicationExp;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectCoordinateSystemDesc")]
        [TypeConverter(typeof(PropertySorterConverter))]
        [ReadOnly(false)]
        [PropertyOrder(Int32.MaxValue)]
        public SurveyCoordinateSystemExp CoordinateSystem
        {
            get
            {
                return GetCurstomValue(typeof(SurveyCoordinateSystemExp), "CoordinateSystem") as SurveyCoordinateSystemExp;
            }
        }

        [GlobalizedCategory("SurveyProjectCat")]
        [GlobalizedDescription("SurveyProjectUnitsDesc")]
        [TypeConverter(typeof(PropertySorterConverter))]
        [ReadOnly(false)]
        [PropertyOrder(Int32.MaxValue)]
        public SurveyUnitsExp Units
        {
            get
            {
                return GetCurstomValue(typeof(SurveyUnitsExp), "Units") as SurveyUnitsExp;
            }
        }
    }
}
