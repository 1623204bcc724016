/*
 * Reads and writes properties of LandXML schema objects by name through TypeDescriptor, so callers
 * can work with the generated classes without compile-time types. Most helpers look the name up in
 * the object's PropertyDescriptorCollection and treat an unknown name as a soft miss: getters
 * return null, false, 0, NaN, DateTime.MinValue or a fallback enum member, and setters return
 * false. Several getters follow the XmlSerializer convention of a companion bool property named
 * name plus "Specified" and skip the value when it is false. Enum conversion compares ToString
 * text against public static fields, and the type helpers match objects by the ending of their
 * full type name, ignoring the namespace.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Globalization;
using System.Collections;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    internal sealed class LandXMLUtils
    {
        /// <summary>
        /// The constructor is private and every member is static, so the class cannot be created
        /// from outside.
        /// </summary>
        private LandXMLUtils() { }

        static public string GetValueAsString(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            // The indexer looks the name up case-sensitively, so "Name" does not find a property
            // declared as "name".
            PropertyDescriptor info = coll[name];

            // Null is returned both for an unknown name and for a null value, so callers cannot
            // tell those two cases apart.
            if (info != null)
            {
                Object val = info.GetValue(obj);
                if (val != null)
                    return val.ToString();
            }

            return null;
        }

        //gets the string value of a property
        static public string GetValueAsStringHandleEnums(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
            {
                Object val = info.GetValue(obj);
                if (val != null)
                {
                    string strVal = val.ToString();

                    // For enum-typed properties, a member whose name ends in None counts as no
                    // value: a member named DirectionNone gives null, while a string property that
                    // holds "None" returns that text.
                    if (info.PropertyType.IsEnum)
                    {
                        if (strVal.EndsWith("None"))
                            strVal = null;
                    }

                    return strVal;
                }
            }
            return null;
        }

        /// <summary>
        /// The string is assigned as is, with no conversion, on non-enum properties. Enum
        /// properties get the member whose text matches, or the fallback member when nothing
        /// matches (see GetStringValueAsType).
        /// </summary>
        static public bool SetValueAsString(string name, string value, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
            {
                if (!info.PropertyType.IsEnum)
                    info.SetValue(obj, value);
                else
                    info.SetValue(obj, GetStringValueAsType(value, info.PropertyType));
            }

            // The result reports only whether the property exists, not whether the text matched an
            // enum member.
            return info != null;
        }

        /// <summary>
        /// Assigns value without conversion and returns whether the name was found, the same as
        /// SetValueAsObject.
        /// </summary>
        static public bool SetPropertyValue(string name, Object value, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
                info.SetValue(obj, value);

            return info != null;
        }

        static public bool GetValueAsBool(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
            {
                object value = info.GetValue(obj);
                if (value != null)
                {
                    // Only a boxed bool counts; an unknown name, a null value or any other type,
                    // such as the string "true", all read as false, so false also means unknown.
                    if (value.GetType() == typeof(bool))
                        return (bool)value;
                }
            }

            return false;
        }

        //gets the double value of a property
        static public double GetValueAsDouble(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            // XmlSerializer pairs an optional value-type attribute with a bool xxxSpecified
            // property; when that companion exists and is false, the attribute was absent from the
            // XML, so NaN is returned instead of the stored 0.0.
            PropertyDescriptor infoSpecified = coll[name + "Specified"];
            PropertyDescriptor info = coll[name];

            bool isSpecified = true;
            if (infoSpecified != null)
            {

                object value = infoSpecified.GetValue(obj);
                if (infoSpecified != null && infoSpecified.PropertyType == typeof(bool))
                    isSpecified = (bool)value;
            }

            if (isSpecified && info != null)
            {
                object val = info.GetValue(obj);
                if (val != null)
                {
                    // Only an exact double passes; a float or decimal property also gives NaN.
                    if (val.GetType() == typeof(double))
                        return (double)val;
                }
            }

            // NaN marks every miss, so callers must test with double.IsNaN, because NaN == NaN is
            // false.
            return double.NaN;
        }

        //gets the int value of a property
        static public int GetValueAsInt(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
            {
                Object val = info.GetValue(obj);
                if (val != null)
                {
                    Type ttype = val.GetType();
                    // A long is narrowed by a plain cast, which in the default unchecked context
                    // wraps out-of-range values: 4294967297 becomes 1. Other types, short
                    // included, give 0, the same as a real zero.
                    if (ttype == typeof(int))
                        return (int)val;
                    else if (ttype == typeof(long))
                        return (int)(long)val;
                }
            }

            return 0;
        }

        //gets the value of a property
        static public object GetValueAsObject(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            // Returns the raw value with no conversion; null means either an unknown name or a
            // null value.
            if (info == null)
                return null;

            return info.GetValue(obj);
        }

        //gets DateTime value of a property
        static public DateTime GetValueAsDateTime(string name, object obj)
        {
            // MinValue covers an unknown name, a false Specified companion, a null value and text
            // that TryParse rejects, because TryParse also writes MinValue into result when it
            // fails.
            DateTime result = DateTime.MinValue;
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);

            PropertyDescriptor infoSpecified = coll[name + "Specified"];
            PropertyDescriptor info = coll[name];

            bool isSpecified = true;
            if (infoSpecified != null)
            {
                object value = infoSpecified.GetValue(obj);
                if (infoSpecified != null && infoSpecified.PropertyType == typeof(bool))
                    isSpecified = (bool)value;
            }
            if (isSpecified && info != null)
            {
                object val = info.GetValue(obj);
                // Parsing uses the invariant culture, and AssumeLocal reads text with no zone as
                // local time, so a plain date string becomes local midnight.
                if (val != null)
                    DateTime.TryParse(val.ToString(), DateTimeFormatInfo.InvariantInfo, DateTimeStyles.AssumeLocal, out result);
            }

            return result;
        }

        static public DateTime GetValueAsDateTime(string nameDate, string nameTime, object obj)
        {
            // Now is the fallback only when either property or either value is missing.
            DateTime result = System.DateTime.Now;
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);

            PropertyDescriptor infoDate = coll[nameDate];
            PropertyDescriptor infoTime = coll[nameTime];

            if (infoDate != null && infoTime != null)
            {
                object valDate = infoDate.GetValue(obj);
                object valTime = infoTime.GetValue(obj);

                // The date and time are joined with one space and parsed together; if that text
                // fails to parse, TryParse overwrites result with MinValue, so bad data gives
                // MinValue rather than Now.
                if (valDate != null && valTime != null)
                    DateTime.TryParse(valDate.ToString() + " " + valTime.ToString(), DateTimeFormatInfo.InvariantInfo, DateTimeStyles.AssumeLocal, out result);
            }

            return result;
        }


        //gets the objects of a certain type from a collection
        static public Object[] GetObjTypeFromCollection(string nameColl, string shortName, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[nameColl];

            // The result is an empty array, never null, when the name is unknown or nothing
            // matches.
            ArrayList arr = new ArrayList();
            if (info != null)
            {
                // The cast succeeds for arrays of reference types through array covariance, but
                // gives null for a value-type array such as double[] or for a non-array value such
                // as a list, which are then treated as empty.
                Object[] val = info.GetValue(obj) as object[];
                if (val != null)
                {
                    foreach (object curVal in val)
                    {
                        if (curVal != null)
                        {
                            // The match is a suffix test on the full type name, so "Point" also
                            // matches a type named CgPoint or a Point from any namespace.
                            if (curVal.GetType().ToString().EndsWith(shortName))
                            {
                                arr.Add(curVal);
                            }
                        }
                    }
                }
            }
            return arr.ToArray();
        }

        //gets the value of a collection
        static public Object[] GetValueAsCollection(string name, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];
            // Unlike GetObjTypeFromCollection, an unknown name or a non-array value gives null
            // here, not an empty array.
            if (info == null)
                return null;

            return info.GetValue(obj) as object[];
        }

        //gets a object of a certain type from a collection
        static public object GetTypeFromCollection(string nameColl, string shortName, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[nameColl];

            if (info != null)
            {
                Object[] val = info.GetValue(obj) as object[];

                if (val != null)
                {
                    foreach (object curVal in val)
                    {
                        if (curVal != null)
                        {
                            if (curVal.GetType().ToString().EndsWith(shortName))
                            {
                                // Only the first match in array order is returned; later matches
                                // are ignored, and null means none matched.
                                return curVal;
                            }
                        }
                    }
                }
            }
            return null;
        }

        //gets the value in an object as long as the type (but not the namespace) matches
        static public object GetTypeShortName(string name, string shortName, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
            {
                Object val = info.GetValue(obj);
                // Checks a single property value rather than a collection, using the same suffix
                // rule on the runtime type name.
                if ((val != null) && val.GetType().ToString().EndsWith(shortName))
                    return val;
            }
            return null;
        }

        /// <summary>
        /// Maps text to a member of type by comparing it with the ToString of each field that
        /// type.GetFields returns. IsSpecialName skips the enum's instance value__ field, whose
        /// GetValue(null) would otherwise fail.
        /// </summary>
        public static object GetStringValueAsType(string value, Type type)
        {
            //look for the field whose value matches
            foreach (FieldInfo field in type.GetFields())
            {
                if (!field.IsSpecialName)
                {
                    Object s = field.GetValue(null);

                    // A null or empty value matches nothing and falls through to the first-member
                    // fallback below.
                    if (value != null && value.Length > 0)
                        if (s.ToString() == value)
                            return s;
                }
            }

            //default to first available type
            foreach (FieldInfo field in type.GetFields())
            {
                if (!field.IsSpecialName)
                {
                    // The fallback is the first non-special field returned, so for an enum whose
                    // first such field is None, an unmatched "Up" gives None; a type with no such
                    // field gives null.
                    return field.GetValue(null);
                }
            }

            return null;
        }

        //gets the value of a property as a certain enum type
        static public object GetValueAsType(string name, Type type, object obj)
        {
            //try get the value
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            // The fields are read before the property lookup because the fallback loop below also
            // needs them.
            FieldInfo[] infoArr = type.GetFields();

            if (info != null)
            {
                Object val = info.GetValue(obj);
                if (val != null)
                {
                    // Both sides are compared as text, so the property can hold a string or an
                    // enum of another type whose member names match.
                    string strVal = val.ToString();

                    foreach (FieldInfo curFieldInfo in infoArr)
                    {
                        if (!curFieldInfo.IsSpecialName)
                        {
                            Object s = curFieldInfo.GetValue(null);
                            if (s.ToString() == strVal)
                                return s;
                        }
                    }
                }
            }

            //default to first available type
            foreach (FieldInfo field in infoArr)
            {
                // Any miss (unknown name, null value or no match) returns the first member, so a
                // real first member cannot be told apart from the fallback.
                if (!field.IsSpecialName)
                {
                    return field.GetValue(null);
                }
            }

            return null;
        }

        //gets the value of a property as a certain enum type, checking the Specified property from XML schema first
        static public object GetValueAsTypeWithCheck(string name, Type type, object obj)
        {
            //try get the value
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            // When the Specified companion is false, the first-member fallback is used even if the
            // property holds a value, because XmlSerializer leaves such values at their default.
            PropertyDescriptor infoSpecified = coll[name + "Specified"];
            PropertyDescriptor info = coll[name];

            bool isSpecified = true;
            if (infoSpecified != null)
            {
                object value = infoSpecified.GetValue(obj);
                if (infoSpecified != null && infoSpecified.PropertyType == typeof(bool))
                    isSpecified = (bool)value;
            }

            FieldInfo[] infoArr = type.GetFields();

            if (isSpecified && info != null)
            {
                Object val = info.GetValue(obj);
                if (val != null)
                {
                    string strVal = val.ToString();

                    foreach (FieldInfo curFieldInfo in infoArr)
                    {
                        if (!curFieldInfo.IsSpecialName)
                        {
                            Object s = curFieldInfo.GetValue(null);
                            if (s.ToString() == strVal)
                                return s;
                        }
                    }
                }
            }

            //default to first available type
            foreach (FieldInfo field in infoArr)
            {
                if (!field.IsSpecialName)
                {
                    return field.GetValue(null);
                }
            }

            return null;
        }

        /// <summary>
        /// Assigns value as given and returns whether the property exists; unlike SetValueAsString,
        /// it does no enum mapping.
        /// </summary>
        static public bool SetValueAsObject(string name, object value, object obj)
        {
            PropertyDescriptorCollection coll = TypeDescriptor.GetProperties(obj);
            PropertyDescriptor info = coll[name];

            if (info != null)
                info.SetValue(obj, value);

            return info != null;
        }
    }
}
