// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: the drawing
// database (objects by handle, the symbol tables, the named objects dictionary), object ids,
// transactions with commit/abort, the database events, and reading block definitions from a
// drawing file (the stand-in's text format, see Gscad.StandIn.DrawingFile).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Gssoft.Gscad.Runtime;
using Gscad.StandIn;

namespace Gssoft.Gscad.DatabaseServices
{
    public enum OpenMode { ForRead = 0, ForWrite = 1 }

    public enum DuplicateRecordCloning { Ignore = 1, Replace = 2 }

    public struct Handle
    {
        internal Handle(long value) { Value = value; }
        internal long Value { get; }
        /// <summary>The handle in hexadecimal, as the host's listing shows it.</summary>
        public override string ToString() => Value.ToString("X");
    }

    public struct ObjectId
    {
        internal readonly Database db;
        internal readonly long h;
        internal ObjectId(Database db, long h) { this.db = db; this.h = h; }
        public static ObjectId Null => new ObjectId();
        public bool IsNull => db == null;
        internal bool IsValid => db != null && db.Lookup(h) != null;
        public bool IsErased => db?.Lookup(h)?.IsErased ?? false;
        internal Database Database => db;
        internal DBObject Obj => db?.Lookup(h);

        /// <summary>Opens the object in the top transaction of its database.</summary>
        public DBObject GetObject(OpenMode mode)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NullObjectId);
            Transaction t = db.TransactionManager.TopTransaction;
            if (t == null) throw new Runtime.Exception(ErrorStatus.NoActiveTransactions);
            return t.GetObject(this, mode, false);
        }
        public static bool operator ==(ObjectId a, ObjectId b) => a.db == b.db && a.h == b.h;
        public static bool operator !=(ObjectId a, ObjectId b) => !(a == b);
        public override bool Equals(object obj) => obj is ObjectId o && o == this;
        public override int GetHashCode() => h.GetHashCode();
        public override string ToString() => "(" + h.ToString("X") + ")";
    }

    public delegate void ObjectEventHandler(object sender, ObjectEventArgs e);
    public class ObjectEventArgs : EventArgs
    {
        internal ObjectEventArgs(DBObject obj) { DBObject = obj; }
        public DBObject DBObject { get; }
    }

    public delegate void DatabaseIOEventHandler(object sender, DatabaseIOEventArgs e);
    public class DatabaseIOEventArgs : EventArgs
    {
        internal DatabaseIOEventArgs(string fileName) { FileName = fileName; }
        internal string FileName { get; }
    }

    /// <summary>Maps source ids to the ids of their copies after a clone between databases.</summary>
    public class IdMapping : DisposableWrapper
    {
        internal readonly Dictionary<ObjectId, ObjectId> map = new Dictionary<ObjectId, ObjectId>();
    }

    public class Database : DisposableWrapper
    {
        private readonly Dictionary<long, DBObject> objects = new Dictionary<long, DBObject>();
        private long nextHandle = 1;
        private ObjectId clayer;

        /// <summary>With buildDefaultDrawing the database gets its tables, model and paper space and layer "0"; without, it is empty until ReadDwgFile.</summary>
        public Database(bool buildDefaultDrawing, bool noDocument)
        {
            TransactionManager = new TransactionManager(this);
            if (buildDefaultDrawing) BuildDefault();
        }

        internal void BuildDefault()
        {
            objects.Clear();
            nextHandle = 1;
            var bt = new BlockTable();
            BlockTableId = Register(bt, ObjectId.Null);
            var lt = new LayerTable();
            LayerTableId = Register(lt, ObjectId.Null);
            var rat = new RegAppTable();
            RegAppTableId = Register(rat, ObjectId.Null);
            var nod = new DBDictionary();
            NamedObjectsDictionaryId = Register(nod, ObjectId.Null);
            var ms = new BlockTableRecord { Name = BlockTableRecord.ModelSpace };
            ModelSpaceId = bt.AddRecord(ms);
            var ps = new BlockTableRecord { Name = BlockTableRecord.PaperSpace };
            PaperSpaceId = bt.AddRecord(ps);
            var l0 = new LayerTableRecord { Name = "0" };
            clayer = lt.AddRecord(l0);
            rat.AddRecord(new RegAppTableRecord { Name = "ACAD" });
            Insunits = UnitsValue.Millimeters;
        }

        public TransactionManager TransactionManager { get; }
        public ObjectId BlockTableId { get; private set; }
        internal ObjectId LayerTableId { get; private set; }
        public ObjectId RegAppTableId { get; private set; }
        public ObjectId NamedObjectsDictionaryId { get; private set; }
        internal ObjectId ModelSpaceId { get; private set; }
        internal ObjectId PaperSpaceId { get; private set; }
        public ObjectId CurrentSpaceId => ModelSpaceId;
        internal ObjectId Clayer
        {
            get => clayer;
            set
            {
                if (!(value.Obj is LayerTableRecord)) throw new Runtime.Exception(ErrorStatus.InvalidInput);
                clayer = value;
            }
        }
        public UnitsValue Insunits { get; set; }
        internal string Filename { get; set; } = "";

        public event ObjectEventHandler ObjectAppended;
        public event ObjectEventHandler ObjectModified;
        public event DatabaseIOEventHandler BeginSave;

        internal DBObject Lookup(long h) => objects.TryGetValue(h, out DBObject o) ? o : null;
        internal IEnumerable<DBObject> AllObjects => objects.Values;

        /// <summary>Makes an object resident: gives it a handle, an owner and (while a transaction runs) ties it to that transaction.</summary>
        internal ObjectId Register(DBObject obj, ObjectId owner, long wantedHandle = 0)
        {
            if (obj.db != null) throw new Runtime.Exception(ErrorStatus.AlreadyInDb);
            long h;
            if (wantedHandle > 0 && !objects.ContainsKey(wantedHandle))
            {
                h = wantedHandle;
                if (h >= nextHandle) nextHandle = h + 1;
            }
            else h = nextHandle++;
            obj.db = this;
            obj.handle = h;
            obj.ownerId = owner;
            obj.tx_write = true;
            objects.Add(h, obj);
            TransactionManager.TopTransaction?.Created(obj);
            if (obj is Entity e) e.SetDatabaseDefaults(this);
            return obj.ObjectId;
        }

        internal void Unregister(DBObject obj)
        {
            objects.Remove(obj.handle);
            obj.db = null;
            obj.handle = 0;
            obj.ownerId = ObjectId.Null;
        }

        internal void RaiseAppended(DBObject obj) => ObjectAppended?.Invoke(this, new ObjectEventArgs(obj));
        internal void RaiseModified(DBObject obj) => ObjectModified?.Invoke(this, new ObjectEventArgs(obj));
        internal void RaiseBeginSave(string fileName) => BeginSave?.Invoke(this, new DatabaseIOEventArgs(fileName));

        /// <summary>Reads a drawing in the stand-in's text format (any extension) into this database.</summary>
        public void ReadDwgFile(string fileName, FileShare fileSharing, bool allowCPConversion, string password)
        {
            if (!File.Exists(fileName)) throw new Runtime.Exception(ErrorStatus.FileNotFound, fileName);
            BuildDefault();
            DrawingFile.Read(this, File.ReadAllText(fileName), ModelSpaceId);
            Filename = Path.GetFullPath(fileName);
        }

        /// <summary>Writes the database in the stand-in's text format (after BeginSave).</summary>
        internal void Save(string fileName)
        {
            RaiseBeginSave(fileName);
            File.WriteAllText(fileName, DrawingFile.Write(this));
            Filename = Path.GetFullPath(fileName);
        }

        /// <summary>
        /// Copies the given records (block definitions, layers, registered applications) or
        /// entities of this database into the database of the owner id (a block table, layer
        /// table... or, for entities, a block table record there). Records already here are
        /// kept (Ignore) or replaced (Replace).
        /// </summary>
        public void WblockCloneObjects(ObjectIdCollection identifiers, ObjectId id, IdMapping mapping, DuplicateRecordCloning cloning, bool deferTranslation)
        {
            // Called on the source database; the owner id tells the destination.
            Database dest = id.IsNull ? this : id.Database;
            foreach (ObjectId src in identifiers)
            {
                DBObject o = src.Obj;
                if (o == null) continue;
                ObjectId copy = DrawingFile.CloneInto(o, dest, id, cloning);
                if (mapping != null) mapping.map[src] = copy;
            }
        }

        protected override bool OnDispose() => true;
    }

    public class TransactionManager
    {
        private readonly Database db;
        internal readonly List<Transaction> stack = new List<Transaction>();
        internal TransactionManager(Database db) { this.db = db; }
        public Transaction StartTransaction()
        {
            var t = new Transaction(this, db);
            stack.Add(t);
            return t;
        }
        public Transaction TopTransaction => stack.Count == 0 ? null : stack[stack.Count - 1];
        public int NumberOfActiveTransactions => stack.Count;
    }

    /// <summary>
    /// Objects opened in a transaction keep their state as it was when first opened; Commit keeps
    /// the changes (handing them to the enclosing transaction if any), Abort or Dispose without
    /// Commit puts the old state back and drops the objects added meanwhile. When the outermost
    /// transaction commits, ObjectModified is raised for every changed object.
    /// </summary>
    public class Transaction : DisposableWrapper
    {
        private readonly TransactionManager manager;
        private readonly Database db;
        private readonly Dictionary<DBObject, DBObject> snapshots = new Dictionary<DBObject, DBObject>();
        private readonly List<DBObject> touched = new List<DBObject>();
        private readonly List<DBObject> created = new List<DBObject>();
        private bool ended;

        internal Transaction(TransactionManager manager, Database db) { this.manager = manager; this.db = db; }

        public DBObject GetObject(ObjectId id, OpenMode mode) => GetObject(id, mode, false);
        internal DBObject GetObject(ObjectId id, OpenMode mode, bool openErased)
        {
            CheckActive();
            if (id.IsNull) throw new Runtime.Exception(ErrorStatus.NullObjectId);
            DBObject o = id.Obj;
            if (o == null) throw new Runtime.Exception(ErrorStatus.InvalidInput, "Object " + id + " is not in the database");
            if (o.IsErased && !openErased) throw new Runtime.Exception(ErrorStatus.WasErased);
            if (id.db != db)
            {
                // An object of another database opens in that database's top transaction.
                Transaction other = id.db.TransactionManager.TopTransaction;
                if (other == null) throw new Runtime.Exception(ErrorStatus.WrongDatabase);
                return other.GetObject(id, mode, openErased);
            }
            Touch(o);
            if (mode == OpenMode.ForWrite) o.tx_write = true;
            return o;
        }

        internal void Touch(DBObject o)
        {
            o.tx_open = true;
            if (!snapshots.ContainsKey(o) && !created.Contains(o))
            {
                snapshots.Add(o, o.Snapshot());
                touched.Add(o);
            }
        }

        internal void Created(DBObject o)
        {
            o.tx_open = true;
            created.Add(o);
        }

        public void AddNewlyCreatedDBObject(DBObject obj, bool add)
        {
            CheckActive();
            if (obj.db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            if (!created.Contains(obj)) Created(obj);
        }

        public void Commit()
        {
            CheckActive();
            if (manager.TopTransaction != this) throw new Runtime.Exception(ErrorStatus.NotTopTransaction);
            ended = true;
            manager.stack.Remove(this);
            Transaction parent = manager.TopTransaction;
            if (parent != null)
            {
                foreach (DBObject o in touched)
                    if (!parent.snapshots.ContainsKey(o) && !parent.created.Contains(o))
                    {
                        parent.snapshots.Add(o, snapshots[o]);
                        parent.touched.Add(o);
                    }
                foreach (DBObject o in created)
                    if (!parent.created.Contains(o)) parent.created.Add(o);
                return;
            }
            var modified = new List<DBObject>();
            foreach (DBObject o in touched)
            {
                if (o.tx_modified && o.db != null) modified.Add(o);
                o.Close();
            }
            foreach (DBObject o in created) o.Close();
            foreach (DBObject o in modified) db.RaiseModified(o);
        }

        public void Abort()
        {
            if (ended) return;
            ended = true;
            manager.stack.Remove(this);
            foreach (var kv in snapshots) kv.Key.Restore(kv.Value);
            foreach (DBObject o in created)
                if (o.db != null) o.db.Unregister(o);
            if (manager.TopTransaction == null)
            {
                foreach (DBObject o in touched) o.Close();
                foreach (DBObject o in created) o.Close();
            }
        }

        private void CheckActive()
        {
            if (ended) throw new Runtime.Exception(ErrorStatus.InvalidInput, "The transaction has ended");
        }

        protected override bool OnDispose()
        {
            Abort();
            return true;
        }
    }
}
