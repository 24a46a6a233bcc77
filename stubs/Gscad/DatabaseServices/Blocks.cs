// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: block references
// with their attribute references and dynamic block properties. A reference of a dynamic block
// whose property values change is moved onto an anonymous copy of the definition (*U1, *U2...),
// as the host does: Name then gives the anonymous name, DynamicBlockTableRecord the dynamic block.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    /// <summary>
    /// The API's AttributeCollection also has Count and an indexer; this stub offers only
    /// enumeration and AppendAttribute.
    /// </summary>
    public class AttributeCollection : IEnumerable
    {
        private readonly BlockReference owner;
        internal AttributeCollection(BlockReference owner) { this.owner = owner; }
        private IEnumerable<ObjectId> Live => owner.attributes.Where(id => id.IsValid && !id.IsErased);

        /// <summary>Makes the attribute resident, owned by the reference (which must be in a database and open for write).</summary>
        public ObjectId AppendAttribute(AttributeReference attributeToAppend)
        {
            if (owner.db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase, "Append the block reference first");
            owner.AssertWriteEnabled();
            ObjectId id = owner.db.Register(attributeToAppend, owner.ObjectId);
            owner.attributes.Add(id);
            owner.db.RaiseAppended(attributeToAppend);
            return id;
        }
        public IEnumerator GetEnumerator() => Live.ToList().GetEnumerator();
    }

    /// <summary>
    /// The API's property class also has ReadOnly, PropertyTypeCode and GetAllowedValues; here only
    /// PropertyName and Value are public.
    /// </summary>
    public class DynamicBlockReferenceProperty
    {
        private readonly BlockReference owner;
        internal DynamicBlockReferenceProperty(BlockReference owner, string name) { this.owner = owner; PropertyName = name; }
        public string PropertyName { get; }
        private DynamicPropertyDefinition Definition => owner.DynamicDefinitions.FirstOrDefault(d => d.Name == PropertyName);
        /// <summary>The value; setting it converts to the property's type and moves the reference onto its anonymous block.</summary>
        public object Value
        {
            get => owner.dynamicValues.TryGetValue(PropertyName, out object v) ? v : Definition?.DefaultValue;
            set
            {
                DynamicPropertyDefinition def = Definition;
                if (def != null && def.ReadOnly) throw new Runtime.Exception(ErrorStatus.NotApplicable, "Property " + PropertyName + " is read-only");
                object v = def == null ? value : ConvertTo(def.TypeCode, value);
                if (def != null && def.AllowedValues.Length > 0 && !def.AllowedValues.Any(a => Equals(a, v)))
                    throw new Runtime.Exception(ErrorStatus.InvalidInput, "Value not allowed for " + PropertyName);
                owner.SetDynamicValue(PropertyName, v);
            }
        }

        internal static object ConvertTo(short typeCode, object value)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            switch (typeCode)
            {
                case 1: return Convert.ToDouble(value, ci);
                case 2: return Convert.ToInt32(value, ci);
                case 3: return Convert.ToInt16(value, ci);
                case 4: return Convert.ToString(value, ci);
                case 5: return Convert.ToByte(value, ci);
                default: return value;
            }
        }
    }

    /// <summary>
    /// The API collection also has Count and an indexer; this stub can only be enumerated.
    /// </summary>
    public class DynamicBlockReferencePropertyCollection : IEnumerable
    {
        private readonly List<DynamicBlockReferenceProperty> items;
        internal DynamicBlockReferencePropertyCollection(List<DynamicBlockReferenceProperty> items) { this.items = items; }
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class BlockReference : Entity
    {
        internal ObjectId blockTableRecord;
        private Point3d position;
        private double rotation;
        private Scale3d scale = new Scale3d(1);
        internal List<ObjectId> attributes = new List<ObjectId>();
        internal Dictionary<string, object> dynamicValues = new Dictionary<string, object>();

        public BlockReference(Point3d position, ObjectId blockTableRecord)
        {
            this.position = position;
            this.blockTableRecord = blockTableRecord;
            if (blockTableRecord.Obj is BlockTableRecord r)
                foreach (DynamicPropertyDefinition d in r.DynamicProperties) dynamicValues[d.Name] = d.DefaultValue;
        }

        protected override void CopyLists()
        {
            attributes = new List<ObjectId>(attributes);
            dynamicValues = new Dictionary<string, object>(dynamicValues);
        }

        protected override void OnCloned() { attributes = new List<ObjectId>(); }

        /// <summary>
        /// Position has a setter in the API; here it can only be read.
        /// </summary>
        public Point3d Position => position;
        public double Rotation { get => rotation; set { AssertWriteEnabled(); rotation = value; } }
        public Scale3d ScaleFactors { get => scale; set { AssertWriteEnabled(); scale = value; } }
        public string Name => (blockTableRecord.Obj as BlockTableRecord)?.Name ?? "";
        private BlockTableRecord Record => blockTableRecord.Obj as BlockTableRecord;

        /// <summary>The dynamic block this reference shows (its own record unless it is an anonymous copy).</summary>
        public ObjectId DynamicBlockTableRecord
        {
            get
            {
                BlockTableRecord r = Record;
                return r != null && r.isAnonymous && !r.dynamicBlock.IsNull ? r.dynamicBlock : blockTableRecord;
            }
        }
        /// <summary>The anonymous copy the reference uses, or Null while it uses the dynamic block itself.</summary>
        public ObjectId AnonymousBlockTableRecord
        {
            get
            {
                BlockTableRecord r = Record;
                return r != null && r.isAnonymous && !r.dynamicBlock.IsNull ? blockTableRecord : ObjectId.Null;
            }
        }
        public bool IsDynamicBlock => (DynamicBlockTableRecord.Obj as BlockTableRecord)?.IsDynamicBlock ?? false;
        internal IReadOnlyList<DynamicPropertyDefinition> DynamicDefinitions =>
            (DynamicBlockTableRecord.Obj as BlockTableRecord)?.DynamicProperties ?? new List<DynamicPropertyDefinition>();

        public DynamicBlockReferencePropertyCollection DynamicBlockReferencePropertyCollection =>
            new DynamicBlockReferencePropertyCollection(
                IsDynamicBlock ? DynamicDefinitions.Select(d => new DynamicBlockReferenceProperty(this, d.Name)).ToList()
                               : new List<DynamicBlockReferenceProperty>());

        public AttributeCollection AttributeCollection => new AttributeCollection(this);

        public Matrix3d BlockTransform =>
            Matrix3d.Multiply(Matrix3d.Multiply(Matrix3d.Multiply(
                Matrix3d.Displacement(position.GetAsVector()),
                Matrix3d.Rotation(rotation, Vector3d.ZAxis, Point3d.Origin)),
                Matrix3d.Scaling(scale)),
                Matrix3d.Displacement((Record?.Origin ?? Point3d.Origin).GetAsVector().Negate()));

        internal void SetDynamicValue(string name, object value)
        {
            if (db != null && !tx_write)
            {
                if (!tx_open) throw new Runtime.Exception(ErrorStatus.NotOpenForWrite, "Block reference " + ObjectId + " is not open");
                UpgradeOpen();
            }
            AssertWriteEnabled();
            if (dynamicValues.TryGetValue(name, out object old) && Equals(old, value)) return;
            dynamicValues[name] = value;
            foreach (DynamicPropertyDefinition d in DynamicDefinitions)
                if (d.Follows == name && value is double v)
                    dynamicValues[d.Name] = DynamicBlockReferenceProperty.ConvertTo(d.TypeCode, v + d.Offset);
            MoveToAnonymousBlock();
        }

        internal void ForceAnonymous() => MoveToAnonymousBlock();

        private void MoveToAnonymousBlock()
        {
            if (db == null || !AnonymousBlockTableRecord.IsNull) return;
            BlockTableRecord dyn = Record;
            if (dyn == null || !dyn.IsDynamicBlock) return;
            var bt = (BlockTable)db.BlockTableId.Obj;
            db.TransactionManager.TopTransaction?.Touch(bt);
            var anon = new BlockTableRecord { Name = bt.NextAnonymousName() };
            anon.isAnonymous = true;
            anon.dynamicBlock = dyn.ObjectId;
            anon.Origin = dyn.Origin;
            ObjectId anonId = bt.AddRecord(anon);
            foreach (Entity e in dyn.Entities.ToList())
            {
                if (e is AttributeDefinition) continue;
                var copy = (Entity)e.Clone();
                anon.AppendEntity(copy);
            }
            foreach (Entity e in dyn.Entities.Where(x => x is AttributeDefinition).ToList())
                anon.AppendEntity((Entity)e.Clone());
            blockTableRecord = anonId;
        }

        internal override IEnumerable<Point3d> DefiningPoints()
        {
            yield return position;
            BlockTableRecord r = Record;
            if (r == null) yield break;
            Matrix3d m = BlockTransform;
            foreach (Entity e in r.Entities)
                if (!(e is AttributeDefinition))
                    foreach (Point3d p in e.DefiningPoints()) yield return m.Apply(p);
        }

        /// <summary>Grips: the insertion point, then one at each visible attribute.</summary>
        internal override void AddOwnGripPoints(GripDataCollection grips)
        {
            grips.Add(new GripData { GripPoint = position });
            foreach (ObjectId id in AttributeCollection)
                if (id.Obj is AttributeReference a && !a.Invisible) grips.Add(new GripData { GripPoint = a.Position });
        }

        protected override void Transform(Matrix3d m)
        {
            Vector3d x = m.Apply(Vector3d.XAxis);
            double s = m.GetScale();
            position = m.Apply(position);
            rotation += Math.Atan2(x.Y, x.X);
            scale = new Scale3d(scale.X * s, scale.Y * s, scale.Z * s);
            foreach (ObjectId id in attributes)
                if (id.Obj is AttributeReference a)
                {
                    if (db?.TransactionManager.TopTransaction != null) db.TransactionManager.TopTransaction.Touch(a);
                    a.tx_write = true;
                    a.TransformBy(m);
                }
        }

        /// <summary>
        /// Attribute definitions are left out of the result here, while the API's Explode gives
        /// them back as AttributeDefinition entities.
        /// </summary>
        public override void Explode(DBObjectCollection entitySet)
        {
            BlockTableRecord r = Record;
            if (r == null) return;
            Matrix3d m = BlockTransform;
            foreach (Entity e in r.Entities)
            {
                if (e is AttributeDefinition) continue;
                entitySet.Add(e.GetTransformedCopy(m));
            }
        }
    }
}
