// Stand-in for the GstarCAD .NET API, namespaces Gssoft.Gscad.ApplicationServices and
// Gssoft.Gscad.ApplicationServices.Core: the application with its document manager, documents
// (database, editor, lock, command events, commands sent to the command line) and the document
// manager's events. The host program (Gscad.StandIn.Host) opens, activates and closes documents.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gscad.StandIn;

namespace Gssoft.Gscad.ApplicationServices
{
    public delegate void DocumentCollectionEventHandler(object sender, DocumentCollectionEventArgs e);
    public class DocumentCollectionEventArgs : EventArgs
    {
        internal DocumentCollectionEventArgs(Document doc) { Document = doc; }
        public Document Document { get; }
    }

    public delegate void DocumentDestroyedEventHandler(object sender, DocumentDestroyedEventArgs e);
    public class DocumentDestroyedEventArgs : EventArgs
    {
        internal DocumentDestroyedEventArgs(string fileName) { FileName = fileName; }
        public string FileName { get; }
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);
    public class CommandEventArgs : EventArgs
    {
        internal CommandEventArgs(string name) { GlobalCommandName = name; }
        public string GlobalCommandName { get; }
    }

    public class DocumentCollection : IEnumerable
    {
        internal readonly List<Document> documents = new List<Document>();
        internal DocumentCollection() { }

        public Document MdiActiveDocument { get; internal set; }
        public int Count => documents.Count;
        public bool IsApplicationContext => false;
        public IEnumerator GetEnumerator() => documents.ToList().GetEnumerator();

        public event DocumentCollectionEventHandler DocumentActivated;
        public event DocumentCollectionEventHandler DocumentCreated;
        public event DocumentCollectionEventHandler DocumentToBeDestroyed;
        public event DocumentDestroyedEventHandler DocumentDestroyed;

        internal void Add(Document doc)
        {
            documents.Add(doc);
            DocumentCreated?.Invoke(this, new DocumentCollectionEventArgs(doc));
        }

        internal void Activate(Document doc)
        {
            MdiActiveDocument = doc;
            HostApplicationServices.WorkingDatabase = doc?.Database;
            if (doc != null) DocumentActivated?.Invoke(this, new DocumentCollectionEventArgs(doc));
        }

        internal void Remove(Document doc)
        {
            DocumentToBeDestroyed?.Invoke(this, new DocumentCollectionEventArgs(doc));
            documents.Remove(doc);
            if (MdiActiveDocument == doc)
            {
                MdiActiveDocument = null;
                HostApplicationServices.WorkingDatabase = null;
            }
            DocumentDestroyed?.Invoke(this, new DocumentDestroyedEventArgs(doc.Name));
        }
    }

    public class DocumentLock : IDisposable
    {
        private readonly Document doc;
        internal DocumentLock(Document doc) { this.doc = doc; doc.lockCount++; }
        public void Dispose()
        {
            if (doc.lockCount > 0) doc.lockCount--;
        }
    }

    public enum DocumentLockMode { NotLocked = 0, Read = 1, ProtectedAutoWrite = 4, AutoWrite = 8, Write = 16, ExclusiveWrite = 32 }

    public class Document
    {
        internal int lockCount;

        internal Document(string name, Database db)
        {
            Name = name;
            Database = db;
            Editor = new Editor(this);
        }

        /// <summary>The drawing's full file name (or a new drawing's name).</summary>
        public string Name { get; internal set; }
        public Database Database { get; }
        public Editor Editor { get; }
        public bool IsReadOnly => false;
        public bool IsActive => Application.DocumentManager.MdiActiveDocument == this;
        public Hashtable UserData { get; } = new Hashtable();
        public string CommandInProgress { get; internal set; } = "";

        public event EventHandler ImpliedSelectionChanged;
        public event CommandEventHandler CommandWillStart;
        public event CommandEventHandler CommandEnded;
        public event CommandEventHandler CommandCancelled;
        public event CommandEventHandler CommandFailed;

        public DocumentLock LockDocument() => new DocumentLock(this);
        public DocumentLock LockDocument(DocumentLockMode lockMode, string globalCommandName, string localCommandName, bool promptIfFails) => new DocumentLock(this);
        public DocumentLockMode LockMode() => lockCount > 0 ? DocumentLockMode.Write : DocumentLockMode.NotLocked;

        /// <summary>Queues the text on the command line; each space or newline acts as Enter.</summary>
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand)
        {
            Host.Commands.Send(this, command);
        }

        internal void RaiseImpliedSelectionChanged() => ImpliedSelectionChanged?.Invoke(this, EventArgs.Empty);
        internal void RaiseCommandWillStart(string name) { CommandInProgress = name; CommandWillStart?.Invoke(this, new CommandEventArgs(name)); }
        internal void RaiseCommandEnded(string name) { CommandInProgress = ""; CommandEnded?.Invoke(this, new CommandEventArgs(name)); }
        internal void RaiseCommandCancelled(string name) { CommandInProgress = ""; CommandCancelled?.Invoke(this, new CommandEventArgs(name)); }
        internal void RaiseCommandFailed(string name) { CommandInProgress = ""; CommandFailed?.Invoke(this, new CommandEventArgs(name)); }
    }

    /// <summary>The application as seen from ApplicationServices; the same as ApplicationServices.Core.Application.</summary>
    public static class Application
    {
        public static DocumentCollection DocumentManager => Core.Application.DocumentManager;
        public static void ShowAlertDialog(string message) => Core.Application.ShowAlertDialog(message);
        public static DialogResult ShowModalDialog(Form formToShow) => Core.Application.ShowModalDialog(formToShow);
        public static DialogResult ShowModalDialog(IWin32Window owner, Form formToShow) => Core.Application.ShowModalDialog(owner, formToShow);
        public static void ShowModelessDialog(Form formToShow) => Core.Application.ShowModelessDialog(formToShow);
        public static object GetSystemVariable(string name) => Core.Application.GetSystemVariable(name);
        public static void SetSystemVariable(string name, object value) => Core.Application.SetSystemVariable(name, value);
        public static IntPtr MainWindowHandle => Core.Application.MainWindowHandle;
    }
}

namespace Gssoft.Gscad.ApplicationServices.Core
{
    public static class Application
    {
        private static readonly Dictionary<string, object> sysvars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
        {
            { "PICKFIRST", (short)1 }, { "CMDECHO", (short)1 }, { "FILEDIA", (short)1 }, { "OSMODE", (short)0 },
        };

        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();

        /// <summary>Writes the message to the command line (the stand-in has no alert box).</summary>
        public static void ShowAlertDialog(string message) => Host.Out.WriteLine("\n[Alert] " + message);

        public static DialogResult ShowModalDialog(Form formToShow) => ShowModalDialog(null, formToShow);
        public static DialogResult ShowModalDialog(IWin32Window owner, Form formToShow)
        {
            Host.Out.WriteLine("\n[Dialog] " + formToShow.Text);
            return Host.ShowDialog(owner, formToShow);
        }
        public static void ShowModelessDialog(Form formToShow) => formToShow.Show();

        /// <summary>System variables: INSUNITS and CLAYER come from the active drawing; others are kept here.</summary>
        public static object GetSystemVariable(string name)
        {
            Database db = DocumentManager.MdiActiveDocument?.Database;
            if (db != null && name.Equals("INSUNITS", StringComparison.OrdinalIgnoreCase)) return (short)db.Insunits;
            if (db != null && name.Equals("CLAYER", StringComparison.OrdinalIgnoreCase)) return (db.Clayer.Obj as LayerTableRecord)?.Name;
            if (name.Equals("DWGNAME", StringComparison.OrdinalIgnoreCase)) return System.IO.Path.GetFileName(DocumentManager.MdiActiveDocument?.Name ?? "");
            if (!sysvars.TryGetValue(name, out object v)) throw new Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "Unknown system variable " + name);
            return v;
        }

        public static void SetSystemVariable(string name, object value)
        {
            Database db = DocumentManager.MdiActiveDocument?.Database;
            if (db != null && name.Equals("INSUNITS", StringComparison.OrdinalIgnoreCase)) { db.Insunits = (UnitsValue)Convert.ToInt32(value); return; }
            if (db != null && name.Equals("CLAYER", StringComparison.OrdinalIgnoreCase))
            {
                db.Clayer = ((LayerTable)db.LayerTableId.Obj)[Convert.ToString(value)];
                return;
            }
            sysvars[name] = value;
        }

        public static IntPtr MainWindowHandle => Host.MainWindowHandle;
    }
}
