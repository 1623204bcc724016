/*
 * Base for wrappers that expose an underlying survey object's properties as SurveyProperty values,
 * reaching that object only through reflection on member names. The indexer loads and caches each
 * named property on first use. Save writes only dirty values back, using SetNull or the property
 * setter, then calls the object's own Save, then saves cached child wrappers. GetCurstomValue
 * loads and caches values converted to caller-chosen types, which is how child wrappers join that
 * save cascade. ClearCachedAttributes drops both caches, so the next reads reload from the object.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Globalization;
using System.ComponentModel;
using Autodesk.Gis.Map.Survey.Resources;
using System.Collections.Generic;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    public abstract class SurveyBaseExp : ISurveyBase
    {
        /// <summary>
        /// Maps each property name to its SurveyProperty, filled lazily by the indexer.
        /// </summary>
        private Hashtable values = new Hashtable();
        /// <summary>
        /// Maps each name to its converted custom value. Null entries are kept so that a missing
        /// value is not fetched again.
        /// </summary>
        private Hashtable customValues = new Hashtable();

        public SurveyBaseExp()
        {            
        }

        /// <summary>
        /// Every reflective call here targets this object: IsNull, SetNull, Save and CheckKeyValue
        /// by name, plus properties named by callers.
        /// </summary>
        [Browsable(false)]
        public abstract object SurveyObject
        {
            get;
        }

        public SurveyProperty this[string name]
        {
            get
            {
                SurveyProperty prop = values[name] as SurveyProperty;
                // On a cache miss, the object's IsNull(name) decides whether to build a null
                // property or to read the real value by property name.
                if (prop == null)
                {
                    Type type = SurveyObject.GetType();
                    object value;
                    if ((bool)type.InvokeMember("IsNull", BindingFlags.InvokeMethod, null,
                        SurveyObject, new object[] { name }))
                    {
                        value = null;
                        prop = new SurveyProperty(true, null);
                    }
                    else
                    {
                        value = type.InvokeMember(name, BindingFlags.GetProperty, null, SurveyObject, null);
                        prop = new SurveyProperty(false, value);
                    }
                    // Freshly loaded values start clean, so Save does not write back values that
                    // were only read.
                    prop.IsDirty = false;
                    values.Add(name, prop);
                }

                return prop;
            }
            set
            {
                // Reading through the indexer first makes sure the name is cached before it is
                // replaced.
                SurveyProperty prop = this[name];
                // A null assignment keeps the cached property and sets its Value to null. A
                // non-null assignment replaces the cache entry with the given instance.
                if (value == null)
                    prop.Value = value;              
                else
                    values[name] = value;
            }
        }

        public object GetCurstomValue(Type retAsType, string name)
        {
            object value = customValues[name];
            // The ContainsKey check tells a cached null apart from a name not yet loaded, so a
            // null result is fetched only once.
            if (value == null && !customValues.ContainsKey(name))
            {
                Type type = SurveyObject.GetType();
                object res = type.InvokeMember(name, BindingFlags.GetProperty, null, SurveyObject, null);
                if (res != null)
                {
                    ICollection resList = res as ICollection;
                    // Enum target types are parsed from the text of a single value; other single
                    // values go through the object constructor.
                    if (resList == null)
                    {
                        ConstructorInfo ctor
                            = retAsType.GetConstructor(new Type[] { typeof(object) });
                        value = retAsType.IsEnum ? Enum.Parse(retAsType, res.ToString())
                            : ctor != null ? ctor.Invoke(new object[] { res }) : null;
                    }
                    else
                    {
                        int count = (int)res.GetType().InvokeMember("Count", BindingFlags.GetProperty, null, res, null);
                        // An empty collection, or an element type without an (object) constructor,
                        // leaves value null, and that null is cached.
                        if (count != 0)
                        {
                            //create a new typed array 
                            Type itemType = retAsType.GetElementType();
                            ConstructorInfo ctor
                                = itemType.GetConstructor(new Type[] { typeof(object) });
                            if (ctor != null)
                            {
                                object[] resArray = Array.CreateInstance(itemType, count) as object[];
                                int index = 0;
                                foreach (object item in resList)
                                   resArray[index++] = ctor.Invoke(new object[] { item });

                                value = resArray;
                            }
                        }
                    }
                }

                // The value is cached even when the property read returned null.
                customValues.Add(name, value);
            }

            return value;
        }

        /// <summary>
        /// Passes the property's raw value to the object's CheckKeyValue, and any exception it
        /// throws reaches the caller.
        /// </summary>
        public void CheckKeyValue(SurveyProperty svProp)
        {
            Type type = SurveyObject.GetType();
            type.InvokeMember("CheckKeyValue", BindingFlags.InvokeMethod, 
                null, SurveyObject, new object[] { svProp.Value });
        }

        public virtual void Save()
        {
            Save(false);
        }

        /// <summary>
        /// A failure while writing one property is logged to the console and leaves that property
        /// dirty. The other properties are still written, and a later Save retries the failed one.
        /// With updateOnly true, the object's own Save is skipped, but cached child wrappers are
        /// still saved.
        /// </summary>
        public void Save(bool updateOnly)
        {
            Type type = SurveyObject.GetType();

            foreach (DictionaryEntry entry in values)
            {
                SurveyProperty prop = entry.Value as SurveyProperty;
                if (prop != null && prop.IsDirty)
                {
                    try
                    {
                        if (prop.IsNull)
                            type.InvokeMember("SetNull", BindingFlags.InvokeMethod, null,
                                SurveyObject, new object[] { entry.Key });
                        else
                            type.InvokeMember(entry.Key.ToString(), BindingFlags.SetProperty, null, SurveyObject, new object[] { prop.Value });

                        prop.IsDirty = false;
                    }
                    catch (Exception e)
                    {
                        Console.WriteLine(e);
                        prop.IsDirty = true;
                    }
                }
            }

            if (!updateOnly)
                type.InvokeMember("Save", BindingFlags.InvokeMethod, null, SurveyObject, null);

            // Child wrappers are saved with the default Save(), which includes their object's own
            // Save.
            foreach (DictionaryEntry entry in customValues)
            {
                SurveyBaseExp se = entry.Value as SurveyBaseExp;
                if (se != null)
                {
                    se.Save();
                }
                else
                { 
                    ICollection col = entry.Value as ICollection;
                    if (col != null)
                    {
                        foreach (object item in col)
                        {
                            se = item as SurveyBaseExp;
                            if (se != null)
                                se.Save();
                        }
                    }
                }
            }
        }

        public void ClearCachedAttributes()
        {
            values.Clear();
            customValues.Clear();
        }

        /// <summary>
        /// For each browsable property that already carries a ReadOnlyAttribute, the attribute's
        /// private isReadOnly field is set through reflection; properties without the attribute are
        /// left unchanged. Nested ISurveyBase values receive the same call.
        /// </summary>
        public void SetReadOnlyObject(bool isReadOnly)
        {
            PropertyDescriptorCollection props =
                TypeDescriptor.GetProperties(this.GetType());
            foreach (PropertyDescriptor prop in props)
            {
                if (prop.IsBrowsable)
                {
                    ReadOnlyAttribute att =
                        prop.Attributes[typeof(ReadOnlyAttribute)] as ReadOnlyAttribute;
                    if (att != null)
                    {
                        FieldInfo fi = att.GetType().GetField("isReadOnly",
                            BindingFlags.Instance | BindingFlags.NonPublic);
                        fi.SetValue(att, isReadOnly, BindingFlags.Instance |
                            BindingFlags.NonPublic, null, null);
                        if (prop.PropertyType.GetInterface("ISurveyBase") != null)
                        {
                            ISurveyBase surveyBase = prop.GetValue(this) as ISurveyBase;
                            if (surveyBase != null)
                            {
                                surveyBase.SetReadOnlyObject(isReadOnly);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only checks that the text parses as the given type, using the invariant culture for
        /// numbers, and discards the parsed value. Null properties and unlisted types pass. On
        /// failure it throws a localized message naming the type without "System." (System.Int32
        /// becomes Int32), with the parse error as the inner exception.
        /// </summary>
        public void CheckValueForType(SurveyProperty svProp, Type type)
        {
            if (svProp == null || svProp.IsNull)
                return;

            string value = svProp.ToString();
            try
            {
                if (type.Equals(typeof(int))) 
                    int.Parse(value, NumberStyles.Integer, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(double)))
                    double.Parse(value, NumberStyles.Number, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(float)))
                    float.Parse(value, NumberStyles.Number, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(long)))
                    long.Parse(value, NumberStyles.Integer, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(short)))
                    short.Parse(value, NumberStyles.Integer, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(decimal)))
                    decimal.Parse(value, NumberStyles.Number, NumberFormatInfo.InvariantInfo);
                else if (type.Equals(typeof(char)))
                    char.Parse(value);
                else if (type.Equals(typeof(byte)))
                    byte.Parse(value);
                else if (type.Equals(typeof(bool)))
                    bool.Parse(value);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(LocalizedStrings.GetString("ExcInvalidValueForType"),
                    svProp.ToString(), type.ToString().Replace("System.", "")), ex);
            }
        }
    }
}
