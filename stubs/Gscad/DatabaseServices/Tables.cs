// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: symbol tables
// (blocks, layers, registered applications), block table records with their entities and
// dynamic property definitions, dictionaries and Xrecords.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    /// <summary>
    /// Unlike the library's SymbolTable, this one cannot be enumerated with foreach; its records
    /// are reached only by name or through the internal Ids list.
    /// </summary>
    public abstract class SymbolTable : DBObject
    {
        private List<long> records = new List<long>();
        protected override void CopyLists() { records = new List<long>(records); }

        private IEnumerable<SymbolTableRecord> Records =>
            records.Select(h => db?.Lookup(h) as SymbolTableRecord).Where(r => r != null && !r.IsErased);

        public bool Has(string key) => Find(key) != null;
        internal SymbolTableRecord Find(string key) =>
            Records.FirstOrDefault(r => string.Equals(r.Name, key, StringComparison.OrdinalIgnoreCase));

        public ObjectId this[string key] =>
            Find(key)?.ObjectId ?? throw new Runtime.Exception(ErrorStatus.KeyNotFound, "No record named " + key);

        public ObjectId Add(SymbolTableRecord value)
        {
            AssertWriteEnabled();
            return AddRecord(value);
        }

        internal ObjectId AddRecord(SymbolTableRecord value)
        {
            if (string.IsNullOrEmpty(value.Name)) throw new Runtime.Exception(ErrorStatus.InvalidInput, "A record needs a name");
            if (Has(value.Name)) throw new Runtime.Exception(ErrorStatus.DuplicateKey, "Record " + value.Name + " exists");
            db.TransactionManager.TopTransaction?.Touch(this);
            ObjectId id = db.Register(value, ObjectId);
            records.Add(id.h);
            db.RaiseAppended(value);
            return id;
        }

        /// <summary>The ids of the records, in the order they were added.</summary>
        internal List<ObjectId> Ids => Records.Select(r => r.ObjectId).ToList();
    }

    public abstract class SymbolTableRecord : DBObject
    {
        private string name;
        public string Name
        {
            get => name;
            set { AssertWriteEnabled(); name = value; }
        }
    }

    public class BlockTable : SymbolTable
    {
        internal BlockTable() { }
        private int anonymousCount;
        internal string NextAnonymousName() => "*U" + (++anonymousCount);
    }

    /// <summary>
    /// LayerTable and LayerTableRecord are internal here, so client code cannot open layers as it
    /// can with the library's public classes.
    /// </summary>
    internal class LayerTable : SymbolTable { }
    public class RegAppTable : SymbolTable
    {
        internal RegAppTable() { }
    }

    internal class LayerTableRecord : SymbolTableRecord
    {
        private Color color = Color.FromColorIndex(ColorMethod.ByAci, 7);
        internal Color Color { get => color; set { AssertWriteEnabled(); color = value; } }
    }

    public class RegAppTableRecord : SymbolTableRecord { }

    /// <summary>The definition of a dynamic block's property: name, type and default value.</summary>
    internal class DynamicPropertyDefinition
    {
        public string Name;
        public short TypeCode;
        public object DefaultValue;
        public bool ReadOnly;
        public object[] AllowedValues = new object[0];
        /// <summary>A property linked to another (a parameter chained to an action): it takes the other's value plus Offset.</summary>
        public string Follows;
        public double Offset;
        internal DynamicPropertyDefinition Copy() => (DynamicPropertyDefinition)MemberwiseClone();
    }

    public class BlockTableRecord : SymbolTableRecord, IEnumerable
    {
        public const string ModelSpace = "*Model_Space";
        internal const string PaperSpace = "*Paper_Space";

        private List<long> entities = new List<long>();
        private Point3d origin;
        internal List<DynamicPropertyDefinition> dynamicProperties = new List<DynamicPropertyDefinition>();
        internal bool isAnonymous;
        internal ObjectId dynamicBlock;  // for an anonymous copy: the dynamic block it stands for

        internal BlockTableRecord() { }

        protected override void CopyLists()
        {
            entities = new List<long>(entities);
            dynamicProperties = dynamicProperties.Select(p => p.Copy()).ToList();
        }

        /// <summary>
        /// Origin is internal here, as are IsLayout, IsAnonymous, IsDynamicBlock,
        /// GetBlockReferenceIds and GetAnonymousBlockIds; the library's BlockTableRecord makes all
        /// of these public.
        /// </summary>
        internal Point3d Origin { get => origin; set { AssertWriteEnabled(); origin = value; } }
        internal bool IsLayout => Name == ModelSpace || Name == PaperSpace;
        internal bool IsAnonymous => isAnonymous;
        internal bool IsDynamicBlock => dynamicProperties.Count > 0 && !isAnonymous;
        public bool HasAttributeDefinitions => Entities.Any(e => e is AttributeDefinition);

        internal IEnumerable<Entity> Entities =>
            entities.Select(h => db?.Lookup(h) as Entity).Where(e => e != null && !e.IsErased);
        internal IReadOnlyList<DynamicPropertyDefinition> DynamicProperties => dynamicProperties;

        /// <summary>Adds the entity to this block (model space for drawing entities); the record must be open for write.</summary>
        public ObjectId AppendEntity(Entity entity)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            AssertWriteEnabled();
            return AppendEntity(entity, 0);
        }

        internal ObjectId AppendEntity(Entity entity, long wantedHandle)
        {
            db.TransactionManager.TopTransaction?.Touch(this);
            ObjectId id = db.Register(entity, ObjectId, wantedHandle);
            entities.Add(id.h);
            db.RaiseAppended(entity);
            return id;
        }

        internal void AddDynamicProperty(DynamicPropertyDefinition def) => dynamicProperties.Add(def);

        public IEnumerator GetEnumerator() => Entities.Select(e => e.ObjectId).ToList().GetEnumerator();

        /// <summary>The references to this block (for a dynamic block, not those through its anonymous copies).</summary>
        internal ObjectIdCollection GetBlockReferenceIds(bool directOnly, bool forceValidity)
        {
            // Both arguments are ignored: only references whose block is this record itself are
            // found, whereas in the library directOnly set to false also gives references nested
            // inside other blocks.
            var ids = new ObjectIdCollection();
            if (db == null) return ids;
            foreach (DBObject o in db.AllObjects.ToList())
                if (o is BlockReference br && !br.IsErased && br.blockTableRecord == ObjectId && br.OwnerId.IsValid)
                    ids.Add(br.ObjectId);
            return ids;
        }

        /// <summary>The anonymous records made when references of this dynamic block got their own property values.</summary>
        internal ObjectIdCollection GetAnonymousBlockIds()
        {
            var ids = new ObjectIdCollection();
            if (db == null) return ids;
            var bt = (BlockTable)db.BlockTableId.Obj;
            foreach (ObjectId id in bt.Ids)
                if (id.Obj is BlockTableRecord r && r.isAnonymous && r.dynamicBlock == ObjectId) ids.Add(id);
            return ids;
        }
    }

    internal class DBDictionaryEntry
    {
        internal DBDictionaryEntry(string key, ObjectId value) { Key = key; Value = value; }
        public string Key { get; }
        public ObjectId Value { get; }
    }

    public class DBDictionary : DBObject
    {
        internal DBDictionary() { }
        private SortedDictionary<string, long> entries = new SortedDictionary<string, long>(StringComparer.OrdinalIgnoreCase);
        protected override void CopyLists() { entries = new SortedDictionary<string, long>(entries, StringComparer.OrdinalIgnoreCase); }

        private IEnumerable<KeyValuePair<string, long>> Live =>
            entries.Where(kv => db?.Lookup(kv.Value) is DBObject o && !o.IsErased);

        public bool Contains(string key) => Live.Any(kv => string.Equals(kv.Key, key, StringComparison.OrdinalIgnoreCase));
        public ObjectId GetAt(string key)
        {
            foreach (var kv in Live)
                if (string.Equals(kv.Key, key, StringComparison.OrdinalIgnoreCase)) return new ObjectId(db, kv.Value);
            throw new Runtime.Exception(ErrorStatus.KeyNotFound, "No entry " + key);
        }

        /// <summary>Adds or replaces the entry; a new object becomes resident, owned by this dictionary.</summary>
        public ObjectId SetAt(string searchKey, DBObject newValue)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            AssertWriteEnabled();
            if (entries.TryGetValue(searchKey, out long old) && db.Lookup(old) is DBObject oldObj && oldObj != newValue)
            {
                oldObj.tx_write = true;
                oldObj.Erase(true);
            }
            ObjectId id = newValue.db == null ? db.Register(newValue, ObjectId) : newValue.ObjectId;
            entries[searchKey] = id.h;
            db.RaiseAppended(newValue);
            return id;
        }

        internal List<DBDictionaryEntry> Entries =>
            Live.Select(kv => new DBDictionaryEntry(kv.Key, new ObjectId(db, kv.Value))).ToList();
    }

    public class Xrecord : DBObject
    {
        private List<TypedValue> data = new List<TypedValue>();
        protected override void CopyLists() { data = new List<TypedValue>(data); }
        public ResultBuffer Data
        {
            get => data.Count == 0 ? null : new ResultBuffer(data.ToArray());
            set { AssertWriteEnabled(); data = value == null ? new List<TypedValue>() : value.AsArray().ToList(); }
        }
    }
}
