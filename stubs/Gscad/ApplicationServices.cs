// Stand-in for the GstarCAD .NET API, namespaces Gssoft.Gscad.ApplicationServices and
// Gssoft.Gscad.ApplicationServices.Core: the application with its document manager, documents
// (database, editor, lock, command events, commands sent to the command line) and the document
// manager's events. The host program (Gscad.StandIn.Host) opens, activates and closes documents.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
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
        internal string FileName { get; }
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);
    public class CommandEventArgs : EventArgs
    {
        internal CommandEventArgs(string name) { GlobalCommandName = name; }
        internal string GlobalCommandName { get; }
    }

    public class DocumentCollection : IEnumerable
    {
        internal readonly List<Document> documents = new List<Document>();
        internal DocumentCollection() { }

        public Document MdiActiveDocument { get; internal set; }
        public int Count => documents.Count;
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
            if (doc != null) DocumentActivated?.Invoke(this, new DocumentCollectionEventArgs(doc));
        }

        internal void Remove(Document doc)
        {
            DocumentToBeDestroyed?.Invoke(this, new DocumentCollectionEventArgs(doc));
            documents.Remove(doc);
            if (MdiActiveDocument == doc) MdiActiveDocument = null;
            DocumentDestroyed?.Invoke(this, new DocumentDestroyedEventArgs(doc.Name));
        }
    }

    /// <summary>The lock a command or the palette takes on a document (the stand-in runs one thing at a time).</summary>
    public class DocumentLock : IDisposable
    {
        internal DocumentLock() { }
        public void Dispose() { }
    }

    public class Document
    {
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
        public event EventHandler ImpliedSelectionChanged;
        public event CommandEventHandler CommandWillStart;
        public event CommandEventHandler CommandEnded;

        public DocumentLock LockDocument() => new DocumentLock();

        /// <summary>Queues the text on the command line; each space or newline acts as Enter.</summary>
        public void SendStringToExecute(string command, bool activate, bool wrapUpInactiveDoc, bool echoCommand)
        {
            Host.Commands.Send(this, command);
        }

        internal void RaiseImpliedSelectionChanged() => ImpliedSelectionChanged?.Invoke(this, EventArgs.Empty);
        internal void RaiseCommandWillStart(string name) => CommandWillStart?.Invoke(this, new CommandEventArgs(name));
        internal void RaiseCommandEnded(string name) => CommandEnded?.Invoke(this, new CommandEventArgs(name));
    }

    /// <summary>The application as ApplicationServices names it (the plug-in takes it from ApplicationServices.Core).</summary>
    public static class Application
    {
    }
}

namespace Gssoft.Gscad.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();
    }
}
