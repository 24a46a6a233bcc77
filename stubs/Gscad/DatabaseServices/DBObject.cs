// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: the database
// object base (ids, open state, erase, XData), object and id collections, result buffers and typed
// values.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    public abstract class DBObject : RXObject, ICloneable
    {
        // Bookkeeping (names start with tx_ or are the residency fields: not part of the state a transaction restores).
        internal Database db;
        internal long handle;
        internal ObjectId ownerId;
        internal bool tx_open;
        internal bool tx_write;
        internal bool tx_modified;

        private bool erased;
        private Dictionary<string, List<TypedValue>> xdata = new Dictionary<string, List<TypedValue>>(StringComparer.OrdinalIgnoreCase);
        private List<string> xdataOrder = new List<string>();
        private ObjectId extensionDictionary;

        public ObjectId ObjectId => db == null ? ObjectId.Null : new ObjectId(db, handle);
        public ObjectId Id => ObjectId;
        public Handle Handle => new Handle(handle);
        public ObjectId OwnerId => ownerId;
        public Database Database => db;
        public bool IsErased => erased;
        public bool IsNewObject => db == null;
        public bool IsWriteEnabled => db == null || tx_write;
        public bool IsReadEnabled => db == null || tx_open;
        public bool IsModified => tx_modified;
        public ObjectId ExtensionDictionary => extensionDictionary;

        /// <summary>Called by every setter: a database object must be open for write.</summary>
        protected internal void AssertWriteEnabled()
        {
            if (db != null && !tx_write)
                throw new Runtime.Exception(ErrorStatus.NotOpenForWrite, GetType().Name + " " + ObjectId + " is not open for write");
            tx_modified = true;
        }

        public void UpgradeOpen()
        {
            if (db != null && !tx_open && db.TransactionManager.TopTransaction != null)
                db.TransactionManager.TopTransaction.Touch(this);
            tx_write = true;
        }

        public void DowngradeOpen()
        {
            if (db != null) tx_write = false;
        }

        internal void Close()
        {
            tx_open = false;
            tx_write = false;
            tx_modified = false;
        }

        public void Erase() => Erase(true);
        public void Erase(bool erasing)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            AssertWriteEnabled();
            erased = erasing;
        }

        /// <summary>All XData of the object (every application in turn), or null when it has none.</summary>
        public ResultBuffer XData
        {
            get
            {
                if (xdataOrder.Count == 0) return null;
                var rb = new ResultBuffer();
                foreach (string app in xdataOrder)
                {
                    rb.Add(new TypedValue((int)DxfCode.ExtendedDataRegAppName, app));
                    foreach (TypedValue tv in xdata[app]) rb.Add(tv);
                }
                return rb;
            }
            set
            {
                AssertWriteEnabled();
                if (value == null) return;
                string app = null;
                var groups = new List<KeyValuePair<string, List<TypedValue>>>();
                foreach (TypedValue tv in value)
                {
                    if (tv.TypeCode == (short)DxfCode.ExtendedDataRegAppName)
                    {
                        app = Convert.ToString(tv.Value);
                        CheckRegApp(app);
                        groups.Add(new KeyValuePair<string, List<TypedValue>>(app, new List<TypedValue>()));
                    }
                    else
                    {
                        if (app == null || tv.TypeCode < 1000) throw new Runtime.Exception(ErrorStatus.InvalidResBuf, "XData must start with a 1001 application name and use codes 1000..1071");
                        groups[groups.Count - 1].Value.Add(tv);
                    }
                }
                foreach (var g in groups)
                {
                    // An application named with no data after it has its data removed.
                    if (g.Value.Count == 0)
                    {
                        xdata.Remove(g.Key);
                        xdataOrder.RemoveAll(a => string.Equals(a, g.Key, StringComparison.OrdinalIgnoreCase));
                    }
                    else
                    {
                        if (!xdata.ContainsKey(g.Key)) xdataOrder.Add(g.Key);
                        xdata[g.Key] = g.Value;
                    }
                }
            }
        }

        public ResultBuffer GetXDataForApplication(string applicationName)
        {
            if (!xdata.TryGetValue(applicationName, out List<TypedValue> list)) return null;
            string name = xdataOrder.First(a => string.Equals(a, applicationName, StringComparison.OrdinalIgnoreCase));
            var rb = new ResultBuffer(new TypedValue((int)DxfCode.ExtendedDataRegAppName, name));
            foreach (TypedValue tv in list) rb.Add(tv);
            return rb;
        }

        private void CheckRegApp(string app)
        {
            if (db == null) return;
            var rat = (RegAppTable)db.RegAppTableId.Obj;
            if (!rat.Has(app)) throw new Runtime.Exception(ErrorStatus.RegappIdNotFound, "Application " + app + " is not registered");
        }

        public void CreateExtensionDictionary()
        {
            if (!extensionDictionary.IsNull) return;
            if (db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            AssertWriteEnabled();
            extensionDictionary = db.Register(new DBDictionary(), ObjectId);
        }

        /// <summary>A copy that is not in any database.</summary>
        public virtual object Clone()
        {
            DBObject c = Snapshot();
            c.db = null;
            c.handle = 0;
            c.ownerId = ObjectId.Null;
            c.erased = false;
            c.extensionDictionary = ObjectId.Null;
            c.Close();
            c.ResetDisposed();
            c.OnCloned();
            return c;
        }

        protected virtual void OnCloned() { }

        private void ResetDisposed()
        {
            FieldInfo f = typeof(DisposableWrapper).GetField("disposed", BindingFlags.Instance | BindingFlags.NonPublic);
            f.SetValue(this, false);
        }

        /// <summary>A copy of the object's state; classes with lists copy them in CopyLists.</summary>
        internal DBObject Snapshot()
        {
            var c = (DBObject)MemberwiseClone();
            c.xdata = new Dictionary<string, List<TypedValue>>(StringComparer.OrdinalIgnoreCase);
            foreach (var kv in xdata) c.xdata.Add(kv.Key, new List<TypedValue>(kv.Value));
            c.xdataOrder = new List<string>(xdataOrder);
            c.CopyLists();
            return c;
        }

        protected virtual void CopyLists() { }

        internal void Restore(DBObject snapshot)
        {
            for (Type t = GetType(); t != typeof(DisposableWrapper) && t != null; t = t.BaseType)
            {
                foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.DeclaredOnly))
                {
                    if (f.Name.StartsWith("tx_") || f.Name == "db" || f.Name == "handle" || f.Name == "ownerId") continue;
                    f.SetValue(this, f.GetValue(snapshot));
                }
            }
        }

        // Objects held by a database stay alive when their wrapper is disposed.
        protected override bool OnDispose() => db == null;
    }

    /// <summary>A list of objects; its enumerator walks by index, so removing while enumerating skips, as the host's does.</summary>
    public class DBObjectCollection : DisposableWrapper, IList
    {
        private readonly List<DBObject> items = new List<DBObject>();
        public int Count => items.Count;
        public DBObject this[int index]
        {
            get => items[index];
            set => items[index] = value;
        }
        object IList.this[int index] { get => items[index]; set => items[index] = (DBObject)value; }
        public int Add(DBObject value) { items.Add(value); return items.Count - 1; }
        int IList.Add(object value) => Add((DBObject)value);
        public void Remove(DBObject value) => items.Remove(value);
        void IList.Remove(object value) => Remove((DBObject)value);
        public bool Contains(DBObject value) => items.Contains(value);
        bool IList.Contains(object value) => items.Contains(value as DBObject);
        public int IndexOf(DBObject value) => items.IndexOf(value);
        int IList.IndexOf(object value) => items.IndexOf(value as DBObject);
        public void Insert(int index, DBObject value) => items.Insert(index, value);
        void IList.Insert(int index, object value) => Insert(index, (DBObject)value);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void Clear() => items.Clear();
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public object SyncRoot => this;
        public bool IsSynchronized => false;
        public void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < items.Count; i++) yield return items[i];
        }
    }

    public class ObjectIdCollection : DisposableWrapper, IList
    {
        private readonly List<ObjectId> items = new List<ObjectId>();
        public ObjectIdCollection() { }
        public ObjectIdCollection(ObjectId[] ids) { items.AddRange(ids); }
        public int Count => items.Count;
        public ObjectId this[int index] { get => items[index]; set => items[index] = value; }
        object IList.this[int index] { get => items[index]; set => items[index] = (ObjectId)value; }
        public int Add(ObjectId value) { items.Add(value); return items.Count - 1; }
        int IList.Add(object value) => Add((ObjectId)value);
        public void Remove(ObjectId value) => items.Remove(value);
        void IList.Remove(object value) => Remove((ObjectId)value);
        public bool Contains(ObjectId value) => items.Contains(value);
        bool IList.Contains(object value) => value is ObjectId id && items.Contains(id);
        public int IndexOf(ObjectId value) => items.IndexOf(value);
        int IList.IndexOf(object value) => value is ObjectId id ? items.IndexOf(id) : -1;
        public void Insert(int index, ObjectId value) => items.Insert(index, value);
        void IList.Insert(int index, object value) => Insert(index, (ObjectId)value);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void Clear() => items.Clear();
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public object SyncRoot => this;
        public bool IsSynchronized => false;
        public void CopyTo(ObjectId[] array, int index) => items.CopyTo(array, index);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < items.Count; i++) yield return items[i];
        }
    }

    public enum DxfCode
    {
        Invalid = -9999,
        Operator = -4,
        ExtendedDataStart = -3,
        Start = 0,
        Text = 1,
        BlockName = 2,
        AttributeTag = 2,
        ShapeName = 2,
        SymbolTableName = 2,
        XCoordinate = 10,
        YCoordinate = 20,
        ZCoordinate = 30,
        Real = 40,
        TxtSize = 40,
        LayerName = 8,
        Int16 = 70,
        Int32 = 90,
        Color = 62,
        ExtendedDataAsciiString = 1000,
        ExtendedDataRegAppName = 1001,
        ExtendedDataControlString = 1002,
        ExtendedDataLayerName = 1003,
        ExtendedDataBinaryChunk = 1004,
        ExtendedDataHandle = 1005,
        ExtendedDataXCoordinate = 1010,
        ExtendedDataWorldXCoordinate = 1011,
        ExtendedDataWorldXDisp = 1012,
        ExtendedDataWorldXDir = 1013,
        ExtendedDataReal = 1040,
        ExtendedDataDist = 1041,
        ExtendedDataScale = 1042,
        ExtendedDataInteger16 = 1070,
        ExtendedDataInteger32 = 1071,
    }

    public struct TypedValue
    {
        public TypedValue(int typeCode) : this(typeCode, null) { }
        public TypedValue(int typeCode, object value)
        {
            TypeCode = (short)typeCode;
            Value = value;
        }
        public short TypeCode { get; }
        public object Value { get; }
        public override string ToString() => "(" + TypeCode + "," + Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture) + ")";
    }

    public class ResultBuffer : DisposableWrapper, IEnumerable<TypedValue>
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer() { }
        public ResultBuffer(params TypedValue[] values) { this.values.AddRange(values); }
        public void Add(TypedValue value) => values.Add(value);
        public void Add(object value) => values.Add((TypedValue)value);
        public TypedValue[] AsArray() => values.ToArray();
        public IEnumerator<TypedValue> GetEnumerator() => values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => values.GetEnumerator();
        public override string ToString() => string.Join("", values.Select(v => v.ToString()));
    }
}
