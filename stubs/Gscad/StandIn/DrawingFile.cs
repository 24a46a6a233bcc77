// Part of the GstarCAD stand-in (not of the host's API): the stand-in's plain drawing file, a
// text format that the host program opens and saves, and that Database.ReadDwgFile reads (block
// definitions shipped with a plug-in are files of this format, copied with WblockCloneObjects).
//
// The format, one item a line; '#' starts a comment line; blank lines are ignored. A line is a
// keyword followed by tokens "key=value" (or a bare value); a value with spaces, '=' or quotes is
// written in double quotes, with \" and \\ inside. Numbers use a dot. Points are "x,y" or "x,y,z".
// Angles are radians. Colours are an index (1..255, 0 by block, 256 by layer) or "r,g,b".
//
//   INSUNITS Meters                          drawing units (a UnitsValue name or number)
//   LAYER name=Buildings color=3             a layer ("0" always exists)
//   REGAPP name=SUNPATH_BUILDING             a registered application (for XData)
//   BLOCK name=LSSunpath origin=0,0,0        a block definition, up to ENDBLOCK; holds entities
//     DYNPROP name="Length 1" type=double value=10 [readonly=1] [allowed="a|b"]
//             [follows="Other" offset=3.14]  a dynamic block property (type double, int, short,
//                                            string) with its default value; "follows" links it
//                                            to another property: it takes that one's value plus
//                                            the offset whenever that one is set
//   ENDBLOCK
//   XRECORD key="LS/Env" ...                 an Xrecord in the named objects dictionary (nested
//     DATA 1 "text" 40 1.5 70 3              dictionaries by "/"); its data as DXF code/value pairs
//   DICT key="LS"                            an (empty) dictionary there
//
// Entities (in model space, or in the BLOCK being defined); every entity takes layer=, color=,
// handle= (hex; kept when the drawing is opened, so commands can name entities by it):
//   LINE from=0,0 to=10,0
//   POLYLINE closed=1 elevation=0 v=0,0 v=10,0 v=10,10,0.5   vertices x,y[,bulge[,startWidth,endWidth]]
//   CIRCLE center=5,5 radius=2
//   ARC center=5,5 radius=2 start=0 end=1.5708
//   TEXT at=0,0 height=2.5 rotation=0 text="Hello"
//   ATTDEF at=0,0 height=2.5 tag=NR_POM prompt="Room" text="default" [invisible=1] [constant=1]
//   INSERT block=LSSunpath at=100,100 rotation=0 scale=1,1,1 [anon=1]   a block reference
//     PROP "Length 1" 12.5                   a dynamic property value (anon=1: the reference is
//                                            on an anonymous copy *Un of the dynamic block)
//     ATTRIB tag=NR_POM text="12" at=0,0 height=2.5   an attribute reference
//   REGION
//     LOOP 0,0 10,0 10,10 0,10               a loop of the region (outer loops counter-clockwise,
//                                            holes clockwise)
// Lines after an entity that start with XDATA belong to it:
//     XDATA SUNPATH_BUILDING 1040 12.5 1000 "text"   XData of one application (codes 1000..1071)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Clipper2Lib;
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gscad.StandIn
{
    public static class DrawingFile
    {
        private static readonly CultureInfo CI = CultureInfo.InvariantCulture;

        // ---------- writing ----------

        /// <summary>The database as text.</summary>
        internal static string Write(Database db)
        {
            var sb = new StringBuilder();
            sb.AppendLine("# GstarCAD stand-in drawing (text format, see stubs/Gscad/StandIn/DrawingFile.cs)");
            sb.AppendLine("INSUNITS " + db.Insunits);
            WriteSupport(db, sb);
            var bt = (BlockTable)db.BlockTableId.Obj;
            foreach (ObjectId id in bt.Ids)
            {
                var r = (BlockTableRecord)id.Obj;
                // Anonymous block definitions are not written. A reference on an anonymous copy is
                // written under its dynamic block's name with anon=1 and gets a new anonymous copy
                // when read back, whereas a DWG file keeps the anonymous definitions themselves.
                if (r.IsLayout || r.IsAnonymous) continue;
                WriteBlock(r, r.Name, sb);
            }
            // Only model space entities are written, so entities owned by other layout records are
            // lost on saving, unlike the host's save.
            var ms = (BlockTableRecord)db.ModelSpaceId.Obj;
            foreach (Entity e in ms.Entities) WriteEntity(e, sb, "");
            WriteDictionary((DBDictionary)db.NamedObjectsDictionaryId.Obj, "", sb);
            return sb.ToString();
        }

        private static void WriteSupport(Database db, StringBuilder sb)
        {
            foreach (ObjectId id in ((LayerTable)db.LayerTableId.Obj).Ids)
            {
                var l = (LayerTableRecord)id.Obj;
                if (l.Name != "0" || !l.Color.IsByAci || l.Color.ColorIndex != 7)
                    sb.AppendLine("LAYER name=" + Q(l.Name) + " color=" + ColorText(l.Color));
            }
            foreach (ObjectId id in ((RegAppTable)db.RegAppTableId.Obj).Ids)
            {
                var a = (RegAppTableRecord)id.Obj;
                if (a.Name != "ACAD") sb.AppendLine("REGAPP name=" + Q(a.Name));
            }
        }

        private static void WriteBlock(BlockTableRecord r, string name, StringBuilder sb)
        {
            sb.AppendLine("BLOCK name=" + Q(name) + (r.Origin != Point3d.Origin ? " origin=" + P(r.Origin) : ""));
            foreach (DynamicPropertyDefinition d in r.DynamicProperties)
                sb.AppendLine("  DYNPROP name=" + Q(d.Name) + " type=" + TypeName(d.TypeCode) + " value=" + Q(V(d.DefaultValue))
                    + (d.ReadOnly ? " readonly=1" : "") + (d.Follows != null ? " follows=" + Q(d.Follows) + " offset=" + D(d.Offset) : "")
                    + (d.AllowedValues.Length > 0 ? " allowed=" + Q(string.Join("|", d.AllowedValues.Select(V))) : ""));
            foreach (Entity e in r.Entities) WriteEntity(e, sb, "  ");
            sb.AppendLine("ENDBLOCK");
        }

        private static void WriteDictionary(DBDictionary d, string path, StringBuilder sb)
        {
            foreach (DBDictionaryEntry e in d.Entries)
            {
                string key = path + e.Key;
                DBObject o = e.Value.Obj;
                if (o is DBDictionary sub)
                {
                    sb.AppendLine("DICT key=" + Q(key));
                    WriteDictionary(sub, key + "/", sb);
                }
                else if (o is Xrecord x)
                {
                    sb.AppendLine("XRECORD key=" + Q(key));
                    if (x.Data != null) sb.AppendLine("  DATA " + Values(x.Data.AsArray()));
                }
            }
        }

        internal static void WriteEntity(Entity e, StringBuilder sb, string indent)
        {
            var line = new StringBuilder(indent);
            switch (e)
            {
                case AttributeDefinition a:
                    line.Append("ATTDEF at=" + P(a.Position) + " height=" + D(a.Height) + " rotation=" + D(a.Rotation) + " tag=" + Q(a.Tag) + " prompt=" + Q(a.Prompt) + " text=" + Q(a.TextString)
                        + (a.Invisible ? " invisible=1" : "") + (a.Constant ? " constant=1" : ""));
                    break;
                case DBText t:
                    line.Append("TEXT at=" + P(t.Position) + " height=" + D(t.Height) + " rotation=" + D(t.Rotation) + " text=" + Q(t.TextString));
                    break;
                case Line l:
                    line.Append("LINE from=" + P(l.StartPoint) + " to=" + P(l.EndPoint));
                    break;
                case Polyline pl:
                    line.Append("POLYLINE" + (pl.Closed ? " closed=1" : "") + (pl.Elevation != 0 ? " elevation=" + D(pl.Elevation) : ""));
                    for (int i = 0; i < pl.NumberOfVertices; i++)
                    {
                        Point2d p = pl.GetPoint2dAt(i);
                        string v = D(p.X) + "," + D(p.Y);
                        double b = pl.GetBulgeAt(i), sw = pl.GetStartWidthAt(i), ew = pl.GetEndWidthAt(i);
                        if (b != 0 || sw != 0 || ew != 0) v += "," + D(b);
                        if (sw != 0 || ew != 0) v += "," + D(sw) + "," + D(ew);
                        line.Append(" v=" + v);
                    }
                    break;
                case Circle c:
                    line.Append("CIRCLE center=" + P(c.Center) + " radius=" + D(c.Radius));
                    break;
                case Arc a:
                    line.Append("ARC center=" + P(a.Center) + " radius=" + D(a.Radius) + " start=" + D(a.StartAngle) + " end=" + D(a.EndAngle));
                    break;
                case BlockReference br:
                    {
                        string name = ((BlockTableRecord)br.DynamicBlockTableRecord.Obj)?.Name ?? br.Name;
                        line.Append("INSERT block=" + Q(name) + " at=" + P(br.Position) + " rotation=" + D(br.Rotation)
                            + " scale=" + D(br.ScaleFactors.X) + "," + D(br.ScaleFactors.Y) + "," + D(br.ScaleFactors.Z)
                            + (br.AnonymousBlockTableRecord.IsNull ? "" : " anon=1"));
                        break;
                    }
                case Region r:
                    line.Append("REGION");
                    break;
                default:
                    // Entity types without a case here are written as a comment line, so reading
                    // the file back drops them, while the host's save keeps every entity.
                    line.Append("# unsupported " + e.GetType().Name);
                    break;
            }
            if (!(e is AttributeReference))
            {
                line.Append(" handle=" + e.Handle);
                if (e.Layer != "0") line.Append(" layer=" + Q(e.Layer));
                if (!e.Color.IsByLayer) line.Append(" color=" + ColorText(e.Color));
            }
            sb.AppendLine(line.ToString());
            string sub = indent + "  ";
            if (e is BlockReference bref)
            {
                foreach (DynamicBlockReferenceProperty p in bref.DynamicBlockReferencePropertyCollection)
                    sb.AppendLine(sub + "PROP " + Q(p.PropertyName) + " " + Q(V(p.Value)));
                foreach (ObjectId aid in bref.AttributeCollection)
                {
                    var a = (AttributeReference)aid.Obj;
                    sb.AppendLine(sub + "ATTRIB tag=" + Q(a.Tag) + " text=" + Q(a.TextString) + " at=" + P(a.Position) + " height=" + D(a.Height) + " rotation=" + D(a.Rotation)
                        + (a.Invisible ? " invisible=1" : "") + (a.Layer != "0" ? " layer=" + Q(a.Layer) : ""));
                    WriteXData(a, sb, sub + "  ");
                }
            }
            if (e is Region reg)
                foreach (PathD loop in reg.Paths)
                    sb.AppendLine(sub + "LOOP " + string.Join(" ", loop.Select(p => D(p.x) + "," + D(p.y))));
            WriteXData(e, sb, sub);
        }

        private static void WriteXData(DBObject o, StringBuilder sb, string indent)
        {
            ResultBuffer rb = o.XData;
            if (rb == null) return;
            var cur = new List<TypedValue>();
            string app = null;
            void Flush()
            {
                if (app != null) sb.AppendLine(indent + "XDATA " + Q(app) + (cur.Count > 0 ? " " + Values(cur) : ""));
                cur.Clear();
            }
            foreach (TypedValue tv in rb.AsArray())
            {
                if (tv.TypeCode == 1001) { Flush(); app = Convert.ToString(tv.Value); }
                else cur.Add(tv);
            }
            Flush();
        }

        private static string Values(IEnumerable<TypedValue> values) =>
            string.Join(" ", values.Select(v => v.TypeCode + " " + (v.Value is Point3d p ? P(p) : Q(V(v.Value)))));

        private static string TypeName(short code) => code == 1 ? "double" : code == 2 ? "int" : code == 3 ? "short" : code == 4 ? "string" : code.ToString(CI);
        private static short TypeCode(string name)
        {
            switch (name.ToLowerInvariant())
            {
                case "double": return 1;
                case "int": return 2;
                case "short": return 3;
                case "string": return 4;
                default: return short.Parse(name, CI);
            }
        }

        internal static string D(double d) => d.ToString("R", CI);
        internal static string V(object v) => v is double d ? D(d) : Convert.ToString(v, CI);
        internal static string P(Point3d p) => D(p.X) + "," + D(p.Y) + "," + D(p.Z);
        internal static string ColorText(Color c) => c.IsByColor ? c.Red + "," + c.Green + "," + c.Blue : c.ColorIndex.ToString(CI);

        internal static string Q(string s)
        {
            if (s == null) s = "";
            if (s.Length > 0 && s.All(ch => !char.IsWhiteSpace(ch) && ch != '"' && ch != '=' && ch != '\\' && ch != '#')) return s;
            return "\"" + s.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        }

        // ---------- reading ----------

        /// <summary>Splits a line into tokens; quoted parts keep spaces (escapes \" and \\).</summary>
        public static List<string> Tokens(string line)
        {
            var tokens = new List<string>();
            var cur = new StringBuilder();
            bool inQ = false, any = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (inQ)
                {
                    if (c == '\\' && i + 1 < line.Length) cur.Append(line[++i]);
                    else if (c == '"') inQ = false;
                    else cur.Append(c);
                }
                else if (c == '"') { inQ = true; any = true; }
                else if (char.IsWhiteSpace(c))
                {
                    if (any || cur.Length > 0) tokens.Add(cur.ToString());
                    cur.Clear(); any = false;
                }
                else cur.Append(c);
            }
            if (any || cur.Length > 0) tokens.Add(cur.ToString());
            return tokens;
        }

        private class Item
        {
            public string Keyword;
            public readonly List<string> Bare = new List<string>();
            public readonly List<KeyValuePair<string, string>> Keys = new List<KeyValuePair<string, string>>();
            public string this[string key] => Keys.FirstOrDefault(k => k.Key.Equals(key, StringComparison.OrdinalIgnoreCase)).Value;
            public IEnumerable<string> All(string key) => Keys.Where(k => k.Key.Equals(key, StringComparison.OrdinalIgnoreCase)).Select(k => k.Value);
            public int LineNo;
        }

        private static Item Parse(string line, int no)
        {
            // key=value tokens: the key is the part before the first '=' of an unquoted token start.
            var item = new Item { LineNo = no };
            var raw = new List<string>();
            var cur = new StringBuilder();
            bool inQ = false;
            string key = null;
            bool quoted = false;
            void Emit()
            {
                if (cur.Length > 0 || quoted || key != null)
                {
                    if (item.Keyword == null && key == null) item.Keyword = cur.ToString().ToUpperInvariant();
                    else if (key != null) item.Keys.Add(new KeyValuePair<string, string>(key, cur.ToString()));
                    else item.Bare.Add(cur.ToString());
                }
                cur.Clear(); key = null; quoted = false;
            }
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (inQ)
                {
                    if (c == '\\' && i + 1 < line.Length) cur.Append(line[++i]);
                    else if (c == '"') inQ = false;
                    else cur.Append(c);
                }
                else if (c == '"') { inQ = true; quoted = true; }
                else if (c == '=' && key == null && !quoted && item.Keyword != null) { key = cur.ToString(); cur.Clear(); }
                else if (char.IsWhiteSpace(c)) Emit();
                else cur.Append(c);
            }
            Emit();
            return item;
        }

        /// <summary>
        /// Reads the text into the database: model space entities go into target (model space when
        /// Null means "drop them"). Records already in the database are kept (Ignore) or replaced.
        /// </summary>
        internal static void Read(Database db, string text, ObjectId target, DuplicateRecordCloning cloning = DuplicateRecordCloning.Replace, bool keepHandles = true)
        {
            var reader = new Reader(db, target, cloning, keepHandles);
            string[] lines = text.Replace("\r\n", "\n").Split('\n');
            for (int i = 0; i < lines.Length; i++)
            {
                string l = lines[i].Trim();
                if (l.Length == 0 || l.StartsWith("#")) continue;
                try { reader.Line(Parse(l, i + 1)); }
                catch (System.Exception ex) when (!(ex is FormatException))
                {
                    throw new FormatException("Line " + (i + 1) + ": " + ex.Message, ex);
                }
            }
            reader.Finish();
        }

        private class Reader
        {
            private readonly Database db;
            private readonly ObjectId target;
            private readonly DuplicateRecordCloning cloning;
            private readonly bool keepHandles;
            private BlockTableRecord block;      // the block being defined
            private bool skipBlock;              // an existing block kept (Ignore)
            private DBObject last;               // the object continuation lines belong to
            private BlockReference lastRef;
            private readonly List<DBObject> made = new List<DBObject>();
            private readonly List<Action> after = new List<Action>();

            public Reader(Database db, ObjectId target, DuplicateRecordCloning cloning, bool keepHandles)
            {
                this.db = db; this.target = target; this.cloning = cloning; this.keepHandles = keepHandles;
            }

            private BlockTable BT => (BlockTable)db.BlockTableId.Obj;

            public void Line(Item it)
            {
                switch (it.Keyword)
                {
                    case "DRAWING": return;
                    case "INSUNITS":
                        {
                            string v = it.Bare.FirstOrDefault() ?? it["units"];
                            db.Insunits = int.TryParse(v, out int n) ? (UnitsValue)n : (UnitsValue)Enum.Parse(typeof(UnitsValue), v, true);
                            return;
                        }
                    case "LAYER":
                        {
                            var lt = (LayerTable)db.LayerTableId.Obj;
                            string name = it["name"] ?? it.Bare[0];
                            LayerTableRecord l = lt.Find(name) as LayerTableRecord;
                            if (l == null) { l = new LayerTableRecord { Name = name }; lt.AddRecord(l); made.Add(l); }
                            else if (cloning != DuplicateRecordCloning.Replace) return;
                            if (it["color"] != null) { l.tx_write = true; l.Color = ParseColor(it["color"]); }
                            return;
                        }
                    case "REGAPP":
                        {
                            var rat = (RegAppTable)db.RegAppTableId.Obj;
                            string name = it["name"] ?? it.Bare[0];
                            if (!rat.Has(name)) { var r = new RegAppTableRecord { Name = name }; rat.AddRecord(r); made.Add(r); }
                            return;
                        }
                    case "BLOCK":
                        {
                            string name = it["name"] ?? it.Bare[0];
                            if (BT.Find(name) is BlockTableRecord old)
                            {
                                if (cloning != DuplicateRecordCloning.Replace) { skipBlock = true; return; }
                                // Replace: empty the old definition and fill it again, so references keep pointing at it.
                                db.TransactionManager.TopTransaction?.Touch(old);
                                old.tx_write = true;
                                foreach (Entity e in old.Entities.ToList()) { e.tx_write = true; e.Erase(true); }
                                old.dynamicProperties.Clear();
                                block = old;
                            }
                            else
                            {
                                block = new BlockTableRecord { Name = name };
                                BT.AddRecord(block);
                                made.Add(block);
                            }
                            if (it["origin"] != null) block.Origin = ParsePoint(it["origin"]);
                            return;
                        }
                    case "ENDBLOCK":
                        block = null; skipBlock = false; last = null;
                        return;
                    case "DYNPROP":
                        {
                            if (skipBlock) return;
                            if (block == null) throw new FormatException("DYNPROP outside BLOCK");
                            short type = TypeCode(it["type"] ?? "double");
                            var def = new DynamicPropertyDefinition
                            {
                                Name = it["name"],
                                TypeCode = type,
                                DefaultValue = DynamicBlockReferenceProperty.ConvertTo(type, it["value"] ?? "0"),
                                ReadOnly = it["readonly"] == "1",
                                Follows = it["follows"],
                                Offset = it["offset"] == null ? 0 : Num(it["offset"]),
                            };
                            if (it["allowed"] != null) def.AllowedValues = it["allowed"].Split('|').Select(v => DynamicBlockReferenceProperty.ConvertTo(type, v)).ToArray();
                            block.AddDynamicProperty(def);
                            return;
                        }
                    case "DICT":
                        Dictionary(it["key"] ?? it.Bare[0], true);
                        return;
                    case "XRECORD":
                        {
                            string key = it["key"] ?? it.Bare[0];
                            int slash = key.LastIndexOf('/');
                            DBDictionary d = slash < 0 ? (DBDictionary)db.NamedObjectsDictionaryId.Obj : Dictionary(key.Substring(0, slash), true);
                            d.tx_write = true;
                            var x = new Xrecord();
                            d.SetAt(key.Substring(slash + 1), x);
                            made.Add(x);
                            last = x;
                            return;
                        }
                    case "DATA":
                        {
                            if (!(last is Xrecord x)) throw new FormatException("DATA without XRECORD");
                            x.Data = new ResultBuffer(TypedValues(it.Bare).ToArray());
                            return;
                        }
                    case "XDATA":
                        {
                            if (last == null || skipBlock && last == null) return;
                            string app = it.Bare[0];
                            var rat = (RegAppTable)db.RegAppTableId.Obj;
                            if (!rat.Has(app)) { var r = new RegAppTableRecord { Name = app }; rat.AddRecord(r); made.Add(r); }
                            var values = new List<TypedValue> { new TypedValue(1001, app) };
                            values.AddRange(TypedValues(it.Bare.Skip(1)));
                            last.tx_write = true;
                            last.XData = new ResultBuffer(values.ToArray());
                            return;
                        }
                    case "PROP":
                        {
                            if (lastRef == null) throw new FormatException("PROP without INSERT");
                            BlockReference br = lastRef;
                            string name = it.Bare[0], value = it.Bare.Count > 1 ? it.Bare[1] : "";
                            DynamicPropertyDefinition def = br.DynamicDefinitions.FirstOrDefault(d => d.Name == name);
                            br.dynamicValues[name] = def == null ? value : DynamicBlockReferenceProperty.ConvertTo(def.TypeCode, value);
                            return;
                        }
                    case "ATTRIB":
                        {
                            if (lastRef == null) throw new FormatException("ATTRIB without INSERT");
                            var a = new AttributeReference();
                            a.Tag = it["tag"];
                            a.TextString = it["text"] ?? "";
                            if (it["at"] != null) a.Position = ParsePoint(it["at"]);
                            if (it["height"] != null) a.Height = Num(it["height"]);
                            if (it["rotation"] != null) a.Rotation = Num(it["rotation"]);
                            a.Invisible = it["invisible"] == "1";
                            if (it["layer"] != null) a.Layer = it["layer"];
                            lastRef.tx_write = true;
                            lastRef.AttributeCollection.AppendAttribute(a);
                            made.Add(a);
                            last = a;
                            return;
                        }
                    case "LOOP":
                        {
                            if (!(last is Region r)) throw new FormatException("LOOP without REGION");
                            var path = new PathD(it.Bare.Select(ParsePoint).Select(p => new PointD(p.X, p.Y)));
                            r.Paths.Add(path);
                            return;
                        }
                }
                Entity ent = MakeEntity(it);
                if (ent == null) throw new FormatException("Unknown item " + it.Keyword);
                if (skipBlock) { last = null; lastRef = null; return; }
                BlockTableRecord owner = block ?? (target.IsNull ? null : (BlockTableRecord)target.Obj);
                if (owner == null) { last = null; lastRef = null; return; }
                long handle = 0;
                if (keepHandles && it["handle"] != null) long.TryParse(it["handle"], NumberStyles.HexNumber, CI, out handle);
                if (it["layer"] != null && !((LayerTable)db.LayerTableId.Obj).Has(it["layer"]))
                {
                    var l = new LayerTableRecord { Name = it["layer"] };
                    ((LayerTable)db.LayerTableId.Obj).AddRecord(l);
                    made.Add(l);
                }
                owner.tx_write = true;
                owner.AppendEntity(ent, handle);
                made.Add(ent);
                if (it["layer"] != null) ent.Layer = it["layer"];
                if (it["color"] != null) ent.Color = ParseColor(it["color"]);
                last = ent;
                lastRef = ent as BlockReference;
                if (lastRef != null && it["anon"] == "1")
                {
                    BlockReference br = lastRef;
                    after.Add(() => br.ForceAnonymous());
                }
            }

            private Entity MakeEntity(Item it)
            {
                switch (it.Keyword)
                {
                    case "LINE": return new Line(ParsePoint(it["from"]), ParsePoint(it["to"]));
                    case "POLYLINE":
                        {
                            var pl = new Polyline();
                            int i = 0;
                            foreach (string v in it.All("v"))
                            {
                                double[] n = v.Split(',').Select(Num).ToArray();
                                pl.AddVertexAt(i++, new Point2d(n[0], n[1]), n.Length > 2 ? n[2] : 0, n.Length > 3 ? n[3] : 0, n.Length > 4 ? n[4] : 0);
                            }
                            pl.Closed = it["closed"] == "1";
                            if (it["elevation"] != null) pl.Elevation = Num(it["elevation"]);
                            return pl;
                        }
                    case "CIRCLE": return new Circle(ParsePoint(it["center"]), Num(it["radius"]));
                    case "ARC": return new Arc(ParsePoint(it["center"]), Num(it["radius"]), Num(it["start"]), Num(it["end"]));
                    case "TEXT":
                        {
                            var t = new DBText { Position = ParsePoint(it["at"]), TextString = it["text"] ?? "" };
                            if (it["height"] != null) t.Height = Num(it["height"]);
                            if (it["rotation"] != null) t.Rotation = Num(it["rotation"]);
                            return t;
                        }
                    case "ATTDEF":
                        {
                            var a = new AttributeDefinition { Position = ParsePoint(it["at"] ?? "0,0"), Tag = it["tag"], Prompt = it["prompt"] ?? "", TextString = it["text"] ?? "" };
                            if (it["height"] != null) a.Height = Num(it["height"]);
                            if (it["rotation"] != null) a.Rotation = Num(it["rotation"]);
                            a.Invisible = it["invisible"] == "1";
                            a.Constant = it["constant"] == "1";
                            return a;
                        }
                    case "INSERT":
                        {
                            string name = it["block"];
                            if (!(BT.Find(name) is BlockTableRecord r)) throw new FormatException("No block " + name);
                            var br = new BlockReference(ParsePoint(it["at"] ?? "0,0"), r.ObjectId);
                            if (it["rotation"] != null) br.Rotation = Num(it["rotation"]);
                            if (it["scale"] != null)
                            {
                                double[] s = it["scale"].Split(',').Select(Num).ToArray();
                                br.ScaleFactors = s.Length == 1 ? new Scale3d(s[0]) : new Scale3d(s[0], s[1], s.Length > 2 ? s[2] : 1);
                            }
                            return br;
                        }
                    case "REGION": return new Region();
                    default: return null;
                }
            }

            private DBDictionary Dictionary(string path, bool create)
            {
                var d = (DBDictionary)db.NamedObjectsDictionaryId.Obj;
                foreach (string part in path.Split('/'))
                {
                    if (d.Contains(part)) d = (DBDictionary)d.GetAt(part).Obj;
                    else
                    {
                        var n = new DBDictionary();
                        d.tx_write = true;
                        d.SetAt(part, n);
                        made.Add(n);
                        d = n;
                    }
                }
                return d;
            }

            public void Finish()
            {
                foreach (Action a in after) a();
                if (db.TransactionManager.TopTransaction == null)
                    foreach (DBObject o in db.AllObjects) o.Close();
            }
        }

        internal static IEnumerable<TypedValue> TypedValues(IEnumerable<string> tokens)
        {
            var list = tokens.ToList();
            for (int i = 0; i + 1 < list.Count; i += 2)
            {
                int code = int.Parse(list[i], CI);
                yield return new TypedValue(code, ValueFor(code, list[i + 1]));
            }
        }

        /// <summary>The .NET type of a DXF group code's value.</summary>
        internal static object ValueFor(int code, string s)
        {
            if ((code >= 10 && code <= 18) || (code >= 1010 && code <= 1013)) return ParsePoint(s);
            if ((code >= 38 && code <= 59) || (code >= 140 && code <= 149) || (code >= 1040 && code <= 1042)) return Num(s);
            if ((code >= 60 && code <= 79) || (code >= 170 && code <= 179) || (code >= 270 && code <= 289) || code == 1070) return short.Parse(s, CI);
            if ((code >= 90 && code <= 99) || code == 1071) return int.Parse(s, CI);
            if (code >= 290 && code <= 299) return s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase);
            return s;
        }

        internal static double Num(string s) => double.Parse(s, NumberStyles.Float, CI);
        internal static Point3d ParsePoint(string s)
        {
            double[] n = s.Split(',').Select(Num).ToArray();
            return new Point3d(n[0], n[1], n.Length > 2 ? n[2] : 0);
        }
        internal static Color ParseColor(string s)
        {
            string[] p = s.Split(',');
            if (p.Length == 3) return Color.FromRgb(byte.Parse(p[0], CI), byte.Parse(p[1], CI), byte.Parse(p[2], CI));
            return Color.FromColorIndex(ColorMethod.ByAci, short.Parse(s, CI));
        }

        // ---------- copying between databases ----------

        /// <summary>Copies a record or entity of another database into db (entities into the record ownerId).</summary>
        internal static ObjectId CloneInto(DBObject o, Database db, ObjectId ownerId, DuplicateRecordCloning cloning)
        {
            // Copies by writing the needed records of the source in this text format and reading
            // that text into db. It returns one ObjectId, where the host's WblockCloneObjects
            // fills an IdMapping with a pair for each copied object.
            Database src = o.Database;
            var sb = new StringBuilder();
            // Every layer and registered application of the source is written, so each clone
            // brings all of them into db, not only those the copied object refers to as in the
            // host's deep clone.
            WriteSupport(src, sb);
            var bt = (BlockTable)src.BlockTableId.Obj;
            switch (o)
            {
                case BlockTableRecord r:
                    // Nested blocks first, then the block itself.
                    foreach (ObjectId id in bt.Ids)
                    {
                        var other = (BlockTableRecord)id.Obj;
                        // Only blocks referenced directly by r's entities are written ahead of r,
                        // whereas the host's deep clone follows references at any depth.
                        if (other != r && !other.IsLayout && !other.IsAnonymous && r.Entities.OfType<BlockReference>().Any(b => b.DynamicBlockTableRecord == other.ObjectId))
                            WriteBlock(other, other.Name, sb);
                    }
                    WriteBlock(r, r.Name, sb);
                    Read(db, sb.ToString(), ObjectId.Null, cloning, false);
                    return ((BlockTable)db.BlockTableId.Obj)[r.Name];
                case LayerTableRecord l:
                    Read(db, sb.ToString(), ObjectId.Null, cloning, false);
                    return ((LayerTable)db.LayerTableId.Obj)[l.Name];
                case RegAppTableRecord a:
                    Read(db, sb.ToString(), ObjectId.Null, cloning, false);
                    return ((RegAppTable)db.RegAppTableId.Obj)[a.Name];
                case Entity e:
                    foreach (ObjectId id in bt.Ids)
                    {
                        var other = (BlockTableRecord)id.Obj;
                        // Every named block definition of the source is written here, not only
                        // those the entity refers to.
                        if (!other.IsLayout && !other.IsAnonymous) WriteBlock(other, other.Name, sb);
                    }
                    var owner = (BlockTableRecord)ownerId.Obj;
                    var before = new HashSet<ObjectId>(owner.Entities.Select(x => x.ObjectId));
                    WriteEntity(e, sb, "");
                    // The cloning argument is not used for an entity: records already in db are
                    // always kept, as with Ignore, whereas the host's WblockCloneObjects applies
                    // the given DuplicateRecordCloning.
                    Read(db, sb.ToString(), ownerId, DuplicateRecordCloning.Ignore, false);
                    return owner.Entities.Select(x => x.ObjectId).First(id => !before.Contains(id));
                default:
                    throw new Gssoft.Gscad.Runtime.Exception(ErrorStatus.NotApplicable, "Cannot clone " + o.GetType().Name);
            }
        }
    }
}
