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
    /// <summary>
    /// Keeps each object's database residency (db, handle, owner), its transaction flags and its
    /// XData grouped by application name in the order the names were first set. Setters call
    /// AssertWriteEnabled, which also marks the object modified. Snapshot and Restore copy and put
    /// back every field except the tx_ and residency ones, so a transaction can roll the object
    /// back. Clone drops residency and resets the disposed flag by reflection.
    /// </summary>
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

        public ObjectId ObjectId => db == null ? ObjectId.Null : new ObjectId(db, handle);
        public Handle Handle => new Handle(handle);
        internal ObjectId OwnerId => ownerId;
        public Database Database => db;
        internal bool IsErased => erased;
        public bool IsWriteEnabled => db == null || tx_write;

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
            // The getter is internal here, while the host's XData property can be read publicly.
            internal get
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
                foreach (TypedValue tv in value.AsArray())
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

        /// <summary>A copy that is not in any database.</summary>
        public virtual object Clone()
        {
            DBObject c = Snapshot();
            c.db = null;
            c.handle = 0;
            c.ownerId = ObjectId.Null;
            c.erased = false;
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
    public class DBObjectCollection : DisposableWrapper, IEnumerable
    {
        private readonly List<DBObject> items = new List<DBObject>();
        public int Count => items.Count;
        public DBObject this[int index] => items[index];
        public int Add(DBObject value) { items.Add(value); return items.Count - 1; }
        public void Remove(DBObject value) => items.Remove(value);
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < items.Count; i++) yield return items[i];
        }
    }

    /// <summary>
    /// This collection has no indexer, Remove or Contains, which the host's ObjectIdCollection has,
    /// and it enumerates a copy of its list.
    /// </summary>
    public class ObjectIdCollection : DisposableWrapper, IEnumerable
    {
        private readonly List<ObjectId> items = new List<ObjectId>();
        public int Count => items.Count;
        public int Add(ObjectId value) { items.Add(value); return items.Count - 1; }
        public IEnumerator GetEnumerator() => items.ToList().GetEnumerator();
    }

    /// <summary>
    /// Only a few of the host's DXF codes are defined here; the host's enum has many more, such as
    /// the XData handle and point codes.
    /// </summary>
    public enum DxfCode
    {
        Start = 0,
        Text = 1,
        Real = 40,
        Int16 = 70,
        ExtendedDataAsciiString = 1000,
        ExtendedDataRegAppName = 1001,
        ExtendedDataReal = 1040,
        ExtendedDataInteger16 = 1070,
    }

    public struct TypedValue
    {
        public TypedValue(int typeCode, object value)
        {
            TypeCode = (short)typeCode;
            Value = value;
        }
        public short TypeCode { get; }
        public object Value { get; }
    }

    public class ResultBuffer : DisposableWrapper
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer(params TypedValue[] values) { this.values.AddRange(values); }
        public void Add(TypedValue value) => values.Add(value);
        public TypedValue[] AsArray() => values.ToArray();
    }
}
