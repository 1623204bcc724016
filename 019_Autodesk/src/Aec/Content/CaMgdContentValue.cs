/*
 * Wraps native content engine objects held by raw pointer: a single value, column definitions, a
 * part definition and a part. Every property calls into NativeMethods on each access and caches
 * nothing. Ownership decides disposal: CaMgdContentValue and CaMgdPart free their pointer only
 * when built with autoDelete true, and the definition wrappers never free theirs. Values read from
 * a part or a definition are wrapped with autoDelete false, so they act as views into the native
 * object that owns them, and writes through them change that object.
 */
using System;

namespace Autodesk.Aec.Content
{
    /// <summary>
    /// A content value (null, integer, real, boolean or string) held by the engine.
    /// </summary>
    public class CaMgdContentValue : IDisposable
    {
        /// <summary>
        /// Wraps an existing native value; with autoDelete false the caller keeps ownership and
        /// Dispose leaves the value alone.
        /// </summary>
        public unsafe CaMgdContentValue(CaContentValue* value, bool autoDelete)
        {
            m_value = value;
            m_autoDelete = autoDelete;
        }

        /// <summary>
        /// The public constructors create a fresh native value and own it (autoDelete true); the
        /// parameterless one starts as a null value.
        /// </summary>
        public unsafe CaMgdContentValue() : this(NativeMethods.CaContentValue_new(null), true) { }
        /// <summary>
        /// An int is widened to long, so CaMgdContentValue(5) and CaMgdContentValue(5L) create the
        /// same kind of native value.
        /// </summary>
        public unsafe CaMgdContentValue(int value) : this(NativeMethods.CaContentValue_new((long)value), true) { }
        public unsafe CaMgdContentValue(long value) : this(NativeMethods.CaContentValue_new(value), true) { }
        public unsafe CaMgdContentValue(double value) : this(NativeMethods.CaContentValue_new(value), true) { }
        public unsafe CaMgdContentValue(bool value) : this(NativeMethods.CaContentValue_new(value), true) { }
        public unsafe CaMgdContentValue(string value) : this(NativeMethods.CaContentValue_new(value), true) { }

        public unsafe CaContentValue* Value => m_value;

        /// <summary>Makes the value null.</summary>
        public unsafe void Reset() { NativeMethods.CaContentValue_reset(m_value); }
        /// <summary>
        /// Sets the value from text: parsed as the type the value holds, or, for a null value, as
        /// the first of integer, real, boolean that fits, else kept as text. Empty text makes the
        /// value null. isLocalized parses numbers in the current culture instead of the invariant one.
        /// </summary>
        public unsafe void Reset(string value, bool isLocalized)
        {
            NativeMethods.CaContentValue_parse(m_value, value, isLocalized ? System.Globalization.CultureInfo.CurrentCulture : System.Globalization.CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// A value is null when the native getter returns null, as after Reset() or after Reset
        /// with empty text.
        /// </summary>
        public unsafe bool IsNull() { return NativeMethods.CaContentValue_get(m_value) == null; }
        public unsafe double AsReal() { return Convert.ToDouble(NativeMethods.CaContentValue_get(m_value)); }
        public unsafe long AsInt64() { return Convert.ToInt64(NativeMethods.CaContentValue_get(m_value)); }
        public unsafe int AsInt() { return Convert.ToInt32(NativeMethods.CaContentValue_get(m_value)); }
        public unsafe bool AsBool() { return Convert.ToBoolean(NativeMethods.CaContentValue_get(m_value)); }
        /// <summary>
        /// Text is always formatted in the invariant culture, even when the value was parsed with
        /// isLocalized true, so 2.5 reads back as "2.5" in any culture.
        /// </summary>
        public unsafe string AsString() { return Convert.ToString(NativeMethods.CaContentValue_get(m_value), System.Globalization.CultureInfo.InvariantCulture); }

        public override string ToString() { return AsString(); }

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Frees only an owned pointer that is not yet freed: the native destructor runs first,
        /// then the memory is released, and the pointer is cleared so a second Dispose does
        /// nothing. The disposing flag is not consulted.
        /// </summary>
        protected virtual unsafe void Dispose(bool disposing)
        {
            if (m_autoDelete && m_value != null)
            {
                NativeMethods.CaContentValue_delete(m_value);
                NativeMethods.operator_delete((void*)m_value);
                m_value = null;
            }
        }

        unsafe private CaContentValue* m_value;
        private bool m_autoDelete;
    }

    /// <summary>One column of a part table, connection point table or reference table.</summary>
    public class CaMgdPartAttributeDefinition : IDisposable
    {
        /// <summary>
        /// Does not own the definition: Dispose is empty, so the native object's lifetime lies with
        /// whoever produced the pointer.
        /// </summary>
        public unsafe CaMgdPartAttributeDefinition(CaPartAttributeDefinition* definition)
        {
            m_definition = definition;
        }

        public unsafe CaPartAttributeDefinition* Value => m_definition;
        /// <summary>
        /// Each property fetches the native definition anew through CaPartAttributeDefinition_get,
        /// so nothing is cached between reads.
        /// </summary>
        public unsafe string ColumnName => NativeMethods.CaPartAttributeDefinition_get(m_definition).ColumnName;
        /// <summary>
        /// Falls back to ColumnName when the definition has no display name.
        /// </summary>
        public unsafe string DisplayName => NativeMethods.CaPartAttributeDefinition_get(m_definition).DisplayName ?? ColumnName;
        public unsafe string Description => NativeMethods.CaPartAttributeDefinition_get(m_definition).Description;
        public unsafe string TableName => NativeMethods.CaPartAttributeDefinition_get(m_definition).TableName;
        public unsafe CaMgdContentAttributeType AttributeType => (CaMgdContentAttributeType)NativeMethods.CaPartAttributeDefinition_get(m_definition).Type;
        public unsafe int Unit => NativeMethods.CaPartAttributeDefinition_get(m_definition).Unit;
        public unsafe CaMgdMeasuringUnitType UnitType => (CaMgdMeasuringUnitType)NativeMethods.CaPartAttributeDefinition_get(m_definition).UnitType;
        public unsafe bool IsRequired => NativeMethods.CaPartAttributeDefinition_get(m_definition).IsRequired;
        public unsafe bool IsReadOnly => NativeMethods.CaPartAttributeDefinition_get(m_definition).IsReadOnly;
        public unsafe bool IsReferenceKey => NativeMethods.CaPartAttributeDefinition_get(m_definition).IsReferenceKey;

        /// <summary>The referenced table and column; null when the column is no reference key.</summary>
        public unsafe CaMgdForeignKeyInfo ForeignKeyInfo
        {
            get
            {
                CaForeignKeyInfo* info = NativeMethods.CaPartAttributeDefinition_foreignKeyInfo(m_definition);
                // A new wrapper is created on each read, so two reads give different objects over
                // the same native info.
                return info == null ? null : new CaMgdForeignKeyInfo(info);
            }
        }

        /// <summary>
        /// Wrapped with autoDelete false, so disposing the returned value leaves the definition's
        /// default intact; each read gives a new wrapper.
        /// </summary>
        public unsafe CaMgdContentValue DefaultValue => new CaMgdContentValue(NativeMethods.CaPartAttributeDefinition_defaultValue(m_definition), false);

        public void Dispose() { }

        unsafe private CaPartAttributeDefinition* m_definition;
    }

    /// <summary>The columns of a part type (part table and connection point table).</summary>
    public class CaMgdPartDefinition : IDisposable
    {
        public unsafe CaMgdPartDefinition(CaPartDefinition* definition)
        {
            m_definition = definition;
        }

        public unsafe CaPartDefinition* Value => m_definition;
        /// <summary>
        /// Each access builds a new collection wrapper over the native attribute list.
        /// </summary>
        public unsafe CaMgdPartAttributeDefinitionCollection PartAttributes => new CaMgdPartAttributeDefinitionCollection(NativeMethods.CaPartDefinition_partAttributes(m_definition));
        public unsafe CaMgdPartAttributeDefinitionCollection ConnectionPointAttributes => new CaMgdPartAttributeDefinitionCollection(NativeMethods.CaPartDefinition_connectionPointAttributes(m_definition));

        public void Dispose() { }

        unsafe private CaPartDefinition* m_definition;
    }

    /// <summary>A part: its values by column name and its connection points.</summary>
    public class CaMgdPart : IDisposable
    {
        /// <summary>
        /// With autoDelete true this wrapper owns the part, and Dispose deletes it.
        /// </summary>
        public unsafe CaMgdPart(CaPart* part, bool autoDelete)
        {
            m_part = part;
            m_autoDelete = autoDelete;
        }

        public unsafe CaPart* Value => m_part;
        public unsafe string Industry => NativeMethods.CaPart_industry(m_part);
        public unsafe string PartType => NativeMethods.CaPart_partType(m_part);

        /// <summary>The part's size id (PID column) as text.</summary>
        public string PartSize => this[CaMgdSchemaConstants.PId].AsString();
        public string PartFamilyName => this[CaMgdSchemaConstants.PartFamilyName].AsString();
        public string PartFamilyId => this[CaMgdSchemaConstants.PartFamilyId].AsString();

        /// <summary>The value of a column; setting copies the given value into the part.</summary>
        public unsafe CaMgdContentValue this[string columnName]
        {
            // The returned wrapper does not own its value, so calling Reset on it changes the part
            // itself, and disposing it frees nothing.
            get { return new CaMgdContentValue(NativeMethods.CaPart_value(m_part, columnName), false); }
            set
            {
                CaContentValue* target = NativeMethods.CaPart_value(m_part, columnName);
                // Assigning null makes the column's value null rather than failing; a non-null
                // value is written through CaContentValue_assignFrom.
                if (object.ReferenceEquals(value, null)) NativeMethods.CaContentValue_reset(target);
                else NativeMethods.CaContentValue_assignFrom(target, value.Value);
            }
        }

        public unsafe System.Collections.Generic.List<CaMgdConnectionPoint> ConnectionPoints
        {
            get
            {
                var list = new System.Collections.Generic.List<CaMgdConnectionPoint>();
                // The count is read once, and each access builds a fresh list, so adding to or
                // removing from the list changes nothing in the part.
                int count = NativeMethods.CaPart_connectionPointCount(m_part);
                for (int i = 0; i < count; i++)
                    list.Add(new CaMgdConnectionPoint(NativeMethods.CaPart_connectionPoint(m_part, i)));
                return list;
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Follows the same ownership rule as CaMgdContentValue: only an owned pointer is
        /// destroyed, freed and cleared, so repeated Dispose calls do nothing.
        /// </summary>
        protected virtual unsafe void Dispose(bool disposing)
        {
            if (m_autoDelete && m_part != null)
            {
                NativeMethods.delete_CaPart(m_part);
                NativeMethods.operator_delete((void*)m_part);
                m_part = null;
            }
        }

        unsafe private CaPart* m_part;
        private bool m_autoDelete;
    }
}
