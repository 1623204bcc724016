// Stand-in for the CAD host's managed runtime API (Autodesk.AutoCAD.Runtime): the attributes that
// mark a plug-in's start class, commands and LISP functions, and the host's exception type.
using System;

namespace Autodesk.AutoCAD.Runtime
{
    public partial interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }

    [AttributeUsage(AttributeTargets.Assembly)]
    public partial class ExtensionApplicationAttribute : Attribute
    {
        public ExtensionApplicationAttribute(Type type) { Type = type; }
        public Type Type { get; }
    }

    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true)]
    public partial class CommandClassAttribute : Attribute
    {
        public CommandClassAttribute(Type type) { Type = type; }
        public Type Type { get; }
    }

    [Flags]
    public enum CommandFlags
    {
        Modal = 0, Transparent = 1, UsePickSet = 2, Redraw = 4, NoPerspective = 8, NoMultiple = 16,
        NoTileMode = 32, NoPaperSpace = 64, NoOem = 256, Undefined = 512, InProgress = 1024, Defun = 2048,
        NoNewStack = 65536, NoInternalLock = 131072, DocReadLock = 524288, DocExclusiveLock = 1048576,
        Session = 2097152, Interruptible = 4194304, NoHistory = 8388608, NoUndoMarker = 16777216,
        NoBlockEditor = 33554432, NoActionRecording = 67108864, ActionMacro = 134217728, NoInferConstraint = 1073741824
    }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public partial class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) : this(null, globalName, null, CommandFlags.Modal) { }
        public CommandMethodAttribute(string globalName, CommandFlags flags) : this(null, globalName, null, flags) { }
        public CommandMethodAttribute(string groupName, string globalName, CommandFlags flags) : this(groupName, globalName, null, flags) { }
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags)
        { GroupName = groupName; GlobalName = globalName; LocalizedNameId = localizedNameId; Flags = flags; }
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags, string helpTopic)
            : this(groupName, globalName, localizedNameId, flags) { HelpTopic = helpTopic; }
        /// <summary>
        /// The context menu extension type is dropped here, so no property holds it; the host's
        /// attribute keeps it.
        /// </summary>
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags, Type contextMenuExtensionType)
            : this(groupName, globalName, localizedNameId, flags) { }
        /// <summary>
        /// The help file name is dropped here as well, and only the help topic is kept; the host's
        /// attribute keeps both.
        /// </summary>
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags, Type contextMenuExtensionType, string helpFileName, string helpTopic)
            : this(groupName, globalName, localizedNameId, flags) { HelpTopic = helpTopic; }
        public string GroupName { get; }
        public string GlobalName { get; }
        public string LocalizedNameId { get; }
        public CommandFlags Flags { get; }
        public string HelpTopic { get; }
    }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public partial class LispFunctionAttribute : Attribute
    {
        public LispFunctionAttribute(string globalName) { GlobalName = globalName; }
        public LispFunctionAttribute(string globalName, string localizedNameId) { GlobalName = globalName; LocalizedNameId = localizedNameId; }
        public string GlobalName { get; }
        public string LocalizedNameId { get; }
    }

    public enum ErrorStatus
    {
        OK = 0, NotImplementedYet = 1, InvalidInput = 3, InvalidObjectId = 5, KeyNotFound = 12, NullObjectId = 13,
        NotApplicable = 14, WrongObjectType = 15, WasErased = 20, WasOpenedForWrite = 21, NotOpenForWrite = 22,
        DuplicateKey = 43, InvalidIndex = 56, InvalidLayer = 60, FileNotFound = 84, FilerError = 123,
        DuplicateRecordName = 118, NoActiveTransactions = 234, UserBreak = 300, NotInDatabase = 351,
        NotThatKindOfClass = 35, DxfPartiallyRead = 119, NotDwgFile = 140
    }

    public partial class Exception : System.Exception
    {
        public Exception() { }
        public Exception(ErrorStatus status) : base(status.ToString()) { ErrorStatus = status; }
        public Exception(ErrorStatus status, string message) : base(message) { ErrorStatus = status; }
        public ErrorStatus ErrorStatus { get; }
    }

    public abstract partial class DisposableWrapper : MarshalByRefObject, IDisposable
    {
        public IntPtr UnmanagedObject { get; protected set; }
        public bool IsDisposed { get; private set; }
        public bool AutoDelete { get; set; }
        public void Dispose() { if (IsDisposed) return; IsDisposed = true; DeleteUnmanagedObject(); GC.SuppressFinalize(this); }
        /// <summary>
        /// This deletes nothing in the stub, so Dispose only marks the wrapper disposed. In the
        /// host this method is abstract, and each wrapper type frees its own native object.
        /// </summary>
        protected virtual void DeleteUnmanagedObject() { }
    }

    public partial class RXObject : DisposableWrapper
    {
        public virtual RXClass GetRXClass() { return RXClass.GetClass(GetType()); }
    }

    /// <summary>Run-time class of a host object: here the .NET type behind it.</summary>
    public partial class RXClass : RXObject
    {
        public Type Type { get; private set; }
        public string Name => Type.Name;
        /// <summary>
        /// Here the DXF name comes from the .NET type's name: a few names map to fixed DXF names,
        /// then the DxfNames table is tried, and otherwise the name is upper-cased (Line gives
        /// LINE). The host reads the DXF name registered with the class.
        /// </summary>
        public string DxfName
        {
            get
            {
                switch (Type.Name)
                {
                    case "Polyline": return "LWPOLYLINE";
                    case "Polyline2d": case "Polyline3d": return "POLYLINE";
                    case "DBText": return "TEXT";
                    case "DBPoint": return "POINT";
                    case "BlockReference": return "INSERT";
                    case "AttributeDefinition": return "ATTDEF";
                    case "AttributeReference": return "ATTRIB";
                    case "DBDictionary": return "DICTIONARY";
                    case "Xrecord": return "XRECORD";
                    default: return DxfNames.TryGetValue(Type, out var dxf) ? dxf : Type.Name.ToUpperInvariant();
                }
            }
        }
        private static readonly System.Collections.Concurrent.ConcurrentDictionary<Type, RXClass> classes = new System.Collections.Concurrent.ConcurrentDictionary<Type, RXClass>();
        /// <summary>The one run-time class of a type (of no type: a class that derives from none).</summary>
        public static RXClass GetClass(Type type) => type == null ? new RXClass() : classes.GetOrAdd(type, t => new RXClass { Type = t });
        public bool IsDerivedFrom(RXClass other) => other?.Type != null && Type != null && other.Type.IsAssignableFrom(Type);
        public override bool Equals(object obj) => obj is RXClass c && c.Type == Type;
        public override int GetHashCode() => Type.GetHashCode();
        public static bool operator ==(RXClass a, RXClass b) => ReferenceEquals(a, null) ? ReferenceEquals(b, null) : a.Equals(b);
        public static bool operator !=(RXClass a, RXClass b) => !(a == b);
    }
}
