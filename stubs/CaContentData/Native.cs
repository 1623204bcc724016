// Stand-in for the native content engine's C++ entry points that 019's wrappers call. Each native
// object is a block of unmanaged memory whose first word holds a handle to the engine's managed
// object, so the wrappers keep passing plain pointers as they would to the real engine.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using CaContentEngine;

public enum CaErrorStatus { eOk = 0, eInvalidArg, eFileNotExist, eInvalidFile, eWriteAccessNeeded, eAccessDenied, eSharingViolation, eWriteOnReadonly, eFail }
public enum CaSyslogLevel { eSLL_EMERG = 0, eSLL_ALERT, eSLL_CRIT, eSLL_ERROR, eSLL_WARNING, eSLL_NOTICE, eSLL_INFO, eSLL_DEBUG }

public struct CaCatalog { private IntPtr h; }
public struct CaCatalogService { private IntPtr h; }
public struct CaIFilter { private IntPtr h; }
public struct CaFilters { private IntPtr h; }
public struct CaPartSet { private IntPtr h; }
public struct CaPart { private IntPtr h; }
public struct CaPartDefinition { private IntPtr h; }
public struct CaConnectionPoint { private IntPtr h; }
public struct CaContentValue { private IntPtr h; }
public struct CaReferenceDataSet { private IntPtr h; }
public struct CaPartAttributeDefinition { private IntPtr h; }
public struct CaPartAttributeDefinitionCollection { private IntPtr h; }
public struct CaForeignKeyInfo { private IntPtr h; }
public struct CaTraceLog { private IntPtr h; }

namespace CaContentEngine
{
    /// <summary>Ties an engine object to its native block.</summary>
    public static unsafe class Handle
    {
        private static readonly Dictionary<object, IntPtr> shared = new Dictionary<object, IntPtr>(ReferenceEqualityComparer.Instance);

        /// <summary>A new block owned by the caller (freed by the delete calls).</summary>
        public static T* New<T>(object o) where T : unmanaged
        {
            if (o == null) return null;
            IntPtr mem = Marshal.AllocHGlobal(IntPtr.Size);
            *(IntPtr*)mem = GCHandle.ToIntPtr(GCHandle.Alloc(o));
            return (T*)mem;
        }

        /// <summary>The one block of an object that lives inside the engine (never freed by callers).</summary>
        public static T* Of<T>(object o) where T : unmanaged
        {
            if (o == null) return null;
            lock (shared)
            {
                IntPtr p;
                if (!shared.TryGetValue(o, out p)) { p = (IntPtr)New<T>(o); shared[o] = p; }
                return (T*)p;
            }
        }

        public static T Get<T>(void* p) where T : class
        {
            if (p == null || *(IntPtr*)p == IntPtr.Zero) return null;
            return (T)GCHandle.FromIntPtr(*(IntPtr*)p).Target;
        }

        public static void Set(void* p, object o) { *(IntPtr*)p = GCHandle.ToIntPtr(GCHandle.Alloc(o)); }

        public static void Destroy(void* p)
        {
            if (p == null || *(IntPtr*)p == IntPtr.Zero) return;
            GCHandle.FromIntPtr(*(IntPtr*)p).Free();
            *(IntPtr*)p = IntPtr.Zero;
        }

        private sealed class ReferenceEqualityComparer : IEqualityComparer<object>
        {
            public static readonly ReferenceEqualityComparer Instance = new ReferenceEqualityComparer();
            public new bool Equals(object a, object b) { return ReferenceEquals(a, b); }
            public int GetHashCode(object o) { return RuntimeHelpers.GetHashCode(o); }
        }
    }

    /// <summary>An open catalog with its pending change.</summary>
    public class Catalog
    {
        public CatalogData Data;
        public CatalogData Snapshot;
        public string PendingChange;
    }

    /// <summary>A part set: copies of the parts that a query found, and the part type's columns.</summary>
    public class PartSet
    {
        public List<PartData> Parts = new List<PartData>();
        public List<AttributeDef> Definition;
        public PartTypeData Type;
        public IndustryData Industry;
    }

    /// <summary>A reference table's rows as handed out or handed back.</summary>
    public class ReferenceDataSet
    {
        public string TableName;
        public List<AttributeDef> Definition;
        public List<List<Value>> Rows = new List<List<Value>>();
    }

    public class Filter
    {
        public int Type; // 0 equal, 1 in
        public string Column;
        public List<Value> Values = new List<Value>();
        public bool Match(RowData row)
        {
            var v = row.Get(Column);
            return Values.Any(x => x.Equals(v));
        }
    }

    public class TraceLog
    {
        public bool Enabled;
        public int Priority = (int)CaSyslogLevel.eSLL_ERROR;
        public string LogFile;
        public void Write(int level, string message)
        {
            if (!Enabled || level > Priority || string.IsNullOrEmpty(LogFile)) return;
            System.IO.File.AppendAllText(LogFile, DateTime.Now.ToString("s") + " [" + (CaSyslogLevel)level + "] " + message + Environment.NewLine);
        }
    }

    public class CatalogService
    {
        public List<Catalog> Loaded = new List<Catalog>();
    }
}
