// Stand-in for the CAD host's application and document services (Autodesk.AutoCAD.ApplicationServices):
// one open document over an in-memory database, system variables, and the host's dialogs shown the plain
// Windows Forms way.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;

namespace Autodesk.AutoCAD.ApplicationServices
{
    /// <summary>
    /// Keeps one in-memory list of open documents, a table of system variables and the host's
    /// events behind the static Application classes, and turns host dialogs into plain Windows
    /// Forms and WPF calls. Document locks here are empty objects: LockDocument locks nothing,
    /// disposing one releases nothing, and LockMode always reports NotLocked, unlike the host,
    /// where a lock is held until it is disposed.
    /// </summary>
    public enum DocumentLockMode { NotLocked = 0, AutoWrite = 1, NotLockedAutoWrite = 2, Write = 4, ProtectedAutoWrite = 20, Read = 32, ExclusiveWrite = 64 }

    public partial class DocumentLock : IDisposable
    {
        public void Dispose() { }
    }

    public partial class Document : IDisposable
    {
        public Document(Database database, string name)
        {
            Database = database; Name = name;
            Editor = new Editor(this);
        }
        public Database Database { get; }
        public Editor Editor { get; }
        public Autodesk.AutoCAD.Windows.Window Window => Core.Application.MainWindow;
        public string Name { get; set; }
        public bool IsNamedDrawing => System.IO.File.Exists(Name);
        public bool IsReadOnly { get; set; }
        public bool IsActive => Core.Application.DocumentManager.MdiActiveDocument == this;
        public string CommandInProgress { get; internal set; } = "";
        public Hashtable UserData { get; } = new Hashtable();
        public TransactionManager TransactionManager => Database.TransactionManager;
        public DocumentLock LockDocument() => new DocumentLock();
        public DocumentLock LockDocument(DocumentLockMode lockMode, string globalCommandName, string localCommandName, bool promptIfFails) => new DocumentLock();
        public DocumentLockMode LockMode() => DocumentLockMode.NotLocked;
        /// <summary>Queues a command line for the runner to execute after the current command.</summary>
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand)
            => HostInput.Queue(command);
        public void CloseAndDiscard() => Core.Application.DocumentManager.Remove(this);
        public void CloseAndSave(string fileName) { Database.SaveAs(fileName, DwgVersion.Current); CloseAndDiscard(); }
        public object AcadDocument => GetAcadDocument();
        public object GetAcadDocument() => Autodesk.AutoCAD.Interop.AcadDocumentFactory.For(this);
        public void Dispose() { }
        public event CommandEventHandler CommandWillStart;
        public event CommandEventHandler CommandEnded;
        public event CommandEventHandler CommandCancelled;
        public event CommandEventHandler CommandFailed;
        public event DocumentBeginCloseEventHandler BeginDocumentClose;
        public event EventHandler ImpliedSelectionChanged;
        internal void RaiseCommandWillStart(string name) => CommandWillStart?.Invoke(this, new CommandEventArgs(name));
        internal void RaiseCommandEnded(string name) => CommandEnded?.Invoke(this, new CommandEventArgs(name));
        internal void RaiseImpliedSelectionChanged() => ImpliedSelectionChanged?.Invoke(this, EventArgs.Empty);
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);
    public partial class CommandEventArgs : EventArgs
    {
        public CommandEventArgs(string name) { GlobalCommandName = name; }
        public string GlobalCommandName { get; }
    }
    /// <summary>
    /// Veto on these arguments does nothing in this stub, so a close cannot be stopped, unlike the
    /// host, where Veto cancels the close.
    /// </summary>
    public delegate void DocumentBeginCloseEventHandler(object sender, DocumentBeginCloseEventArgs e);
    public partial class DocumentBeginCloseEventArgs : EventArgs { public void Veto() { } }

    public delegate void DocumentCollectionEventHandler(object sender, DocumentCollectionEventArgs e);
    public partial class DocumentCollectionEventArgs : EventArgs
    {
        public DocumentCollectionEventArgs(Document doc) { Document = doc; }
        public Document Document { get; }
    }
    public delegate void ExecuteInApplicationContextCallback(object userData);

    public partial class DocumentCollection : IEnumerable
    {
        private readonly List<Document> documents = new List<Document>();
        private Document active;
        public Document MdiActiveDocument
        {
            get
            {
                // Unlike the host, where this is null while no drawing is open, the getter here
                // creates and registers a blank "Drawing1.dwg" on first read, so a caller never
                // sees null.
                if (active == null) { active = new Document(new Database(true, false), "Drawing1.dwg"); documents.Add(active); }
                return active;
            }
            set { active = value; DocumentActivated?.Invoke(this, new DocumentCollectionEventArgs(value)); }
        }
        public Document CurrentDocument { get => MdiActiveDocument; set => MdiActiveDocument = value; }
        public int Count => documents.Count;
        /// <summary>
        /// Always false in this stub, unlike the host, where it is true while code runs in
        /// application context.
        /// </summary>
        public bool IsApplicationContext => false;
        public bool DocumentActivationEnabled { get; set; } = true;
        public IEnumerator GetEnumerator() { var _ = MdiActiveDocument; return documents.ToList().GetEnumerator(); }
        public Document GetDocument(Database db) => documents.FirstOrDefault(d => d.Database == db);
        public Document Open(string fileName) => Open(fileName, false, null);
        public Document Open(string fileName, bool forReadOnly) => Open(fileName, forReadOnly, null);
        public Document Open(string fileName, bool forReadOnly, string password)
        {
            var db = new Database(true, false);
            db.ReadDwgFile(fileName, System.IO.FileShare.Read, true, password);
            var doc = new Document(db, fileName) { IsReadOnly = forReadOnly };
            documents.Add(doc); DocumentCreated?.Invoke(this, new DocumentCollectionEventArgs(doc));
            MdiActiveDocument = doc;
            return doc;
        }
        /// <summary>
        /// The template name is ignored in this stub: every new document starts from an empty
        /// database, unlike the host, which builds it from the template.
        /// </summary>
        public Document Add(string templateFileName)
        {
            var doc = new Document(new Database(true, false), "Drawing" + (documents.Count + 1) + ".dwg");
            documents.Add(doc); DocumentCreated?.Invoke(this, new DocumentCollectionEventArgs(doc));
            MdiActiveDocument = doc;
            return doc;
        }
        internal void Remove(Document doc)
        {
            DocumentToBeDestroyed?.Invoke(this, new DocumentCollectionEventArgs(doc));
            documents.Remove(doc);
            if (active == doc) active = documents.FirstOrDefault();
        }
        public void ExecuteInApplicationContext(ExecuteInApplicationContextCallback callback, object data) => callback(data);
        public event DocumentCollectionEventHandler DocumentActivated;
        public event DocumentCollectionEventHandler DocumentCreated;
        public event DocumentCollectionEventHandler DocumentToBeDestroyed;
        public event DocumentCollectionEventHandler DocumentBecameCurrent;
        public event DocumentCollectionEventHandler DocumentToBeDeactivated;
    }

    public delegate void SystemVariableChangedEventHandler(object sender, SystemVariableChangedEventArgs e);
    public partial class SystemVariableChangedEventArgs : EventArgs
    {
        public SystemVariableChangedEventArgs(string name) { Name = name; }
        public string Name { get; }
        public bool Changed => true;
    }

    /// <summary>The host's application object; <see cref="Core.Application"/> holds its state.</summary>
    public static partial class Application
    {
        public static DocumentCollection DocumentManager => Core.Application.DocumentManager;
        public static Autodesk.AutoCAD.Windows.Window MainWindow => Core.Application.MainWindow;
        public static object AcadApplication => Core.Application.AcadApplication;
        public static string Version => Core.Application.Version;
        public static object GetSystemVariable(string name) => Core.Application.GetSystemVariable(name);
        public static void SetSystemVariable(string name, object value) => Core.Application.SetSystemVariable(name, value);
        public static void ShowAlertDialog(string message) => Core.Application.ShowAlertDialog(message);
        public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.Form form) => Core.Application.ShowModalDialog(null, form, true);
        public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form) => Core.Application.ShowModalDialog(owner, form, true);
        public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form, bool persistSizeAndPosition) => Core.Application.ShowModalDialog(owner, form, persistSizeAndPosition);
        public static void ShowModelessDialog(System.Windows.Forms.Form form) => Core.Application.ShowModelessDialog(null, form, true);
        public static void ShowModelessDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form) => Core.Application.ShowModelessDialog(owner, form, true);
        public static void ShowModelessDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form, bool persistSizeAndPosition) => Core.Application.ShowModelessDialog(owner, form, persistSizeAndPosition);
        public static bool? ShowModalWindow(System.Windows.Window window) => Core.Application.ShowModalWindow(window);
        public static bool? ShowModalWindow(IntPtr owner, System.Windows.Window window) => Core.Application.ShowModalWindow(window);
        public static bool? ShowModalWindow(IntPtr owner, System.Windows.Window window, bool persistSizeAndPosition) => Core.Application.ShowModalWindow(window);
        public static void ShowModelessWindow(System.Windows.Window window) => Core.Application.ShowModelessWindow(window);
        public static void ShowModelessWindow(IntPtr owner, System.Windows.Window window) => Core.Application.ShowModelessWindow(window);
        public static void InvokeHelp(string helpFile) => Core.Application.InvokeHelp(helpFile, null);
        public static void InvokeHelp(string helpFile, string helpTopic) => Core.Application.InvokeHelp(helpFile, helpTopic);
        /// <summary>
        /// Does nothing in this stub.
        /// </summary>
        public static void UpdateScreen() { }
        public static event EventHandler Idle { add => Core.Application.Idle += value; remove => Core.Application.Idle -= value; }
        public static event EventHandler QuitWillStart { add => Core.Application.QuitWillStart += value; remove => Core.Application.QuitWillStart -= value; }
        public static event EventHandler BeginQuit { add => Core.Application.BeginQuit += value; remove => Core.Application.BeginQuit -= value; }
        public static event SystemVariableChangedEventHandler SystemVariableChanged { add => Core.Application.SystemVariableChanged += value; remove => Core.Application.SystemVariableChanged -= value; }
    }

    public delegate void BeginQuitEventHandler(object sender, EventArgs e);
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    /// <summary>The host's application state: its documents, system variables and messages.</summary>
    public static partial class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();
        public static Autodesk.AutoCAD.Windows.Window MainWindow { get; } = new Autodesk.AutoCAD.Windows.Window();
        public static object AcadApplication => Autodesk.AutoCAD.Interop.AcadDocumentFactory.Application;
        public static string Version => "24.0";
        private static readonly Dictionary<string, object> sysvars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
        {
            ["CMDECHO"] = (short)1, ["FILEDIA"] = (short)1, ["OSMODE"] = (short)0, ["CLAYER"] = "0", ["LUNITS"] = (short)2,
            ["LUPREC"] = (short)4, ["AUNITS"] = (short)0, ["AUPREC"] = (short)0, ["DWGPREFIX"] = "", ["DWGNAME"] = "Drawing1.dwg",
            ["DBMOD"] = (short)0, ["TILEMODE"] = (short)1, ["PICKFIRST"] = (short)1, ["CTAB"] = "Model", ["LOCALE"] = "ENU",
            ["INSUNITS"] = (short)0, ["MEASUREMENT"] = (short)0, ["CVPORT"] = (short)2, ["VIEWSIZE"] = 10.0, ["VIEWCTR"] = new Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0),
            ["SCREENSIZE"] = new Autodesk.AutoCAD.Geometry.Point2d(1024, 768), ["TEXTSIZE"] = 2.5, ["PDMODE"] = (short)0, ["CANNOSCALEVALUE"] = 1.0,
            ["ROAMABLEROOTPREFIX"] = System.IO.Path.GetTempPath(), ["LOCALROOTPREFIX"] = System.IO.Path.GetTempPath(), ["MYDOCUMENTSPREFIX"] = System.IO.Path.GetTempPath(),
            ["PRODUCT"] = "CAD", ["ACADVER"] = "24.0", ["SDI"] = (short)0, ["NOMUTT"] = (short)0, ["ERRNO"] = (short)0, ["CMDACTIVE"] = (short)0
        };
        public static object GetSystemVariable(string name)
        {
            if (string.Equals(name, "DWGNAME", StringComparison.OrdinalIgnoreCase)) return System.IO.Path.GetFileName(DocumentManager.MdiActiveDocument.Name);
            if (string.Equals(name, "DWGPREFIX", StringComparison.OrdinalIgnoreCase)) { var d = System.IO.Path.GetDirectoryName(DocumentManager.MdiActiveDocument.Name); return string.IsNullOrEmpty(d) ? "" : d + System.IO.Path.DirectorySeparatorChar; }
            // An unknown name gives null in this stub, unlike the host, which throws.
            return sysvars.TryGetValue(name, out var v) ? v : null;
        }
        public static void SetSystemVariable(string name, object value)
        {
            // Stores any name and any value type without checks, unlike the host, which rejects
            // unknown and read-only variables; a DWGNAME or DWGPREFIX set here is still read back
            // from the active document's name.
            sysvars[name] = value;
            SystemVariableChanged?.Invoke(null, new SystemVariableChangedEventArgs(name));
        }
        /// <summary>
        /// The alert is written as a line of text rather than shown as a dialog that the user must
        /// close.
        /// </summary>
        public static void ShowAlertDialog(string message) => HostInput.Write("** " + message);
        public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.Form form) => ShowModalDialog(null, form, true);
        /// <summary>
        /// persistSizeAndPosition is ignored in this stub.
        /// </summary>
        public static System.Windows.Forms.DialogResult ShowModalDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form, bool persistSizeAndPosition)
            => owner == null ? form.ShowDialog() : form.ShowDialog(owner);
        /// <summary>
        /// The owner and persistSizeAndPosition are ignored in this stub.
        /// </summary>
        public static void ShowModelessDialog(System.Windows.Forms.IWin32Window owner, System.Windows.Forms.Form form, bool persistSizeAndPosition) => ModelessDialogKeys.Show(form);
        public static bool? ShowModalWindow(System.Windows.Window window) => window.ShowDialog();
        public static bool? ShowModalWindow(IntPtr owner, System.Windows.Window window) => window.ShowDialog();
        public static void ShowModelessWindow(System.Windows.Window window) => window.Show();
        public static void InvokeHelp(string helpFile, string helpTopic) => HostInput.Write("Help: " + helpFile + (string.IsNullOrEmpty(helpTopic) ? "" : " #" + helpTopic));
        public static event EventHandler Idle;
        public static event EventHandler QuitWillStart;
        public static event EventHandler BeginQuit;
        public static event SystemVariableChangedEventHandler SystemVariableChanged;
        internal static void RaiseIdle() => Idle?.Invoke(null, EventArgs.Empty);
        internal static void RaiseQuit() { BeginQuit?.Invoke(null, EventArgs.Empty); QuitWillStart?.Invoke(null, EventArgs.Empty); }
        /// <summary>The last entity appended to a drawing, for the LAST answer to a pick prompt.</summary>
        internal static ObjectId LastAppended { get; private set; }
        internal static void NoteAppended(ObjectId id) => LastAppended = id;
    }
}

namespace Autodesk.AutoCAD.Windows
{
    /// <summary>The host's main window: a handle that owner arguments take.</summary>
    public partial class Window : System.Windows.Forms.IWin32Window
    {
        /// <summary>The handle of a form that is never shown, so that a form it owns opens under Mono (which looks the owner up by its handle).</summary>
        public IntPtr Handle => (window ?? (window = new System.Windows.Forms.Form { ShowInTaskbar = false })).Handle;
        private static System.Windows.Forms.Form window;
        public string Text { get; set; } = "CAD host";
        public bool Visible { get; set; } = true;
        public System.Drawing.Point Location { get; set; }
        public System.Drawing.Size Size { get; set; } = new System.Drawing.Size(1024, 768);
        public System.Drawing.Point DeviceIndependentLocation { get => Location; set => Location = value; }
        public System.Drawing.Size DeviceIndependentSize { get => Size; set => Size = value; }
        public void Focus() { }
    }
}
