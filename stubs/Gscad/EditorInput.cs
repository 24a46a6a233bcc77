// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.EditorInput: the editor of a
// document, which writes messages to the command line and answers its prompts from typed lines
// (see Gscad.StandIn.CommandLine): points "x,y[,z]" (or "@dx,dy" from the base point), numbers,
// keywords (whole name or unique start), strings, entities and selections by handle. An empty
// line is Enter (a default value or None where the prompt allows it, else Cancel); "*cancel*" or
// the end of input is Cancel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;
using Gscad.StandIn;

namespace Gssoft.Gscad.EditorInput
{
    public enum PromptStatus { None = 5000, Modeless = 5027, Other = 5028, OK = 5100, Keyword = -5005, Cancel = -5002, Error = -5001 }

    public class Keyword
    {
        internal Keyword(string global, string local, string display) { GlobalName = global; LocalName = local; DisplayName = display; }
        public string GlobalName { get; set; }
        public string LocalName { get; set; }
        public string DisplayName { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
    }

    public class KeywordCollection : IEnumerable
    {
        private readonly List<Keyword> items = new List<Keyword>();
        public void Add(string globalName) => Add(globalName, globalName, globalName);
        public void Add(string globalName, string localName) => Add(globalName, localName, localName);
        public void Add(string globalName, string localName, string displayName) => items.Add(new Keyword(globalName, localName, displayName));
        public void Add(string globalName, string localName, string displayName, bool visible, bool enabled) =>
            items.Add(new Keyword(globalName, localName, displayName) { Visible = visible, Enabled = enabled });
        public void Clear() => items.Clear();
        public int Count => items.Count;
        public Keyword this[int index] => items[index];
        public string Default { get; set; }
        public string GetDisplayString(bool showNoDefault) =>
            items.Count == 0 ? "" : "[" + string.Join("/", items.Where(k => k.Visible).Select(k => k.DisplayName)) + "]" +
            (!showNoDefault && !string.IsNullOrEmpty(Default) ? " <" + Default + ">" : "");
        public IEnumerator GetEnumerator() => items.GetEnumerator();

        /// <summary>The keyword the input names: a whole name, or the start of only one.</summary>
        internal Keyword Match(string input)
        {
            var live = items.Where(k => k.Enabled).ToList();
            Keyword k0 = live.FirstOrDefault(k => k.LocalName.Equals(input, StringComparison.OrdinalIgnoreCase) || k.GlobalName.Equals(input, StringComparison.OrdinalIgnoreCase)
                || ("_" + k.GlobalName).Equals(input, StringComparison.OrdinalIgnoreCase));
            if (k0 != null) return k0;
            var starts = live.Where(k => k.LocalName.StartsWith(input, StringComparison.OrdinalIgnoreCase)).ToList();
            return starts.Count == 1 ? starts[0] : null;
        }
    }

    public abstract class PromptOptions
    {
        protected PromptOptions(string message) { Message = message ?? ""; }
        public string Message { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        public bool AppendKeywordsToMessage { get; set; } = true;
        public bool IsReadOnly => false;

        /// <summary>Message with keywords in brackets, e.g. "Pick [Yes/No]", and the keywords' global names.</summary>
        public void SetMessageAndKeywords(string messageAndKeywords, string globalKeywords)
        {
            Match m = Regex.Match(messageAndKeywords, @"\[([^\]]*)\]");
            Message = messageAndKeywords;
            AppendKeywordsToMessage = false;
            if (!m.Success) return;
            string[] locals = m.Groups[1].Value.Split('/');
            string[] globals = (globalKeywords ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            Keywords.Clear();
            for (int i = 0; i < locals.Length; i++)
                Keywords.Add(i < globals.Length ? globals[i] : locals[i], locals[i], locals[i]);
        }

        internal virtual string FullMessage => Colon(Message, AppendKeywordsToMessage && Keywords.Count > 0 ? " " + Keywords.GetDisplayString(false) : "");

        /// <summary>The message with the extra text put before its closing colon (a colon is added when it has none).</summary>
        internal static string Colon(string message, string extra)
        {
            string m = message.TrimEnd();
            if (m.EndsWith(":")) m = m.Substring(0, m.Length - 1).TrimEnd();
            return m + extra + ": ";
        }
    }

    public class PromptPointOptions : PromptOptions
    {
        public PromptPointOptions(string message) : base(message) { }
        public PromptPointOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
        public bool UseDashedLine { get; set; }
        public bool AllowArbitraryInput { get; set; }
        public bool LimitsChecked { get; set; }
    }

    public abstract class PromptNumericalOptions : PromptOptions
    {
        protected PromptNumericalOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowZero { get; set; } = true;
        public bool AllowNegative { get; set; } = true;
        public bool AllowArbitraryInput { get; set; }
        public bool UseDefaultValue { get; set; }
    }

    public class PromptDoubleOptions : PromptNumericalOptions
    {
        public PromptDoubleOptions(string message) : base(message) { }
        public double DefaultValue { get; set; }
        internal override string FullMessage => UseDefaultValue ? WithDefault(base.FullMessage, DefaultValue.ToString(CultureInfo.InvariantCulture)) : base.FullMessage;
        internal static string WithDefault(string msg, string def) => Colon(msg, " <" + def + ">");
    }

    public class PromptDistanceOptions : PromptDoubleOptions
    {
        public PromptDistanceOptions(string message) : base(message) { }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
        public bool Only2d { get; set; }
        public bool UseDashedLine { get; set; }
    }

    public class PromptAngleOptions : PromptDoubleOptions
    {
        public PromptAngleOptions(string message) : base(message) { }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
    }

    public class PromptIntegerOptions : PromptNumericalOptions
    {
        public PromptIntegerOptions(string message) : base(message) { }
        public int DefaultValue { get; set; }
        public int LowerLimit { get; set; } = int.MinValue;
        public int UpperLimit { get; set; } = int.MaxValue;
        internal override string FullMessage => UseDefaultValue ? PromptDoubleOptions.WithDefault(base.FullMessage, DefaultValue.ToString(CultureInfo.InvariantCulture)) : base.FullMessage;
    }

    public class PromptKeywordOptions : PromptOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
        public PromptKeywordOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public class PromptStringOptions : PromptOptions
    {
        public PromptStringOptions(string message) : base(message) { }
        public bool AllowSpaces { get; set; }
        public string DefaultValue { get; set; } = "";
        public bool UseDefaultValue { get; set; }
        internal override string FullMessage => UseDefaultValue ? PromptDoubleOptions.WithDefault(base.FullMessage, DefaultValue) : base.FullMessage;
    }

    public class PromptEntityOptions : PromptOptions
    {
        private readonly List<KeyValuePair<Type, bool>> allowed = new List<KeyValuePair<Type, bool>>();
        internal string RejectMessage = "\nObject of wrong type.";
        public PromptEntityOptions(string message) : base(message) { }
        public PromptEntityOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool AllowObjectOnLockedLayer { get; set; }
        public void SetRejectMessage(string message) => RejectMessage = message;
        public void AddAllowedClass(Type type, bool match) => allowed.Add(new KeyValuePair<Type, bool>(type, match));
        public void RemoveAllowedClass(Type type) => allowed.RemoveAll(a => a.Key == type);
        internal bool Allows(DBObject o) =>
            allowed.Count == 0 || allowed.Any(a => a.Value ? o.GetType() == a.Key : a.Key.IsInstanceOfType(o));
    }

    public class PromptSelectionOptions
    {
        public string MessageForAdding { get; set; } = "Select objects";
        public string MessageForRemoval { get; set; } = "Remove objects";
        public bool SingleOnly { get; set; }
        public bool SinglePickInSpace { get; set; }
        public bool AllowDuplicates { get; set; }
        public bool RejectObjectsFromNonCurrentSpace { get; set; }
        public bool RejectObjectsOnLockedLayers { get; set; }
        public bool RejectPaperspaceViewport { get; set; }
        public bool SelectEverythingInAperture { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
    }

    public class PromptResult
    {
        internal PromptResult(PromptStatus status, string stringResult) { Status = status; StringResult = stringResult; }
        public PromptStatus Status { get; }
        public string StringResult { get; }
        public override string ToString() => "(" + Status + "," + StringResult + ")";
    }

    public class PromptPointResult : PromptResult
    {
        internal PromptPointResult(PromptStatus status, string s, Point3d value) : base(status, s) { Value = value; }
        public Point3d Value { get; }
    }

    public class PromptDoubleResult : PromptResult
    {
        internal PromptDoubleResult(PromptStatus status, string s, double value) : base(status, s) { Value = value; }
        public double Value { get; }
    }

    public class PromptIntegerResult : PromptResult
    {
        internal PromptIntegerResult(PromptStatus status, string s, int value) : base(status, s) { Value = value; }
        public int Value { get; }
    }

    public class PromptEntityResult : PromptResult
    {
        internal PromptEntityResult(PromptStatus status, string s, ObjectId id, Point3d picked) : base(status, s) { ObjectId = id; PickedPoint = picked; }
        public ObjectId ObjectId { get; }
        public Point3d PickedPoint { get; }
    }

    public class PromptSelectionResult
    {
        internal PromptSelectionResult(PromptStatus status, SelectionSet value) { Status = status; Value = value; }
        public PromptStatus Status { get; }
        public SelectionSet Value { get; }
    }

    public enum SelectionMethod { NonGraphical = 0, PickPoint = 1, Window = 2, Crossing = 3, Fence = 4, SubEntity = 5, Unavailable = 6 }

    public class SelectedObject
    {
        internal SelectedObject(ObjectId id) { ObjectId = id; }
        public ObjectId ObjectId { get; }
        public SelectionMethod SelectionMethod => SelectionMethod.NonGraphical;
    }

    public class SelectionSet : IEnumerable
    {
        private readonly List<SelectedObject> items;
        internal SelectionSet(IEnumerable<ObjectId> ids) { items = ids.Select(i => new SelectedObject(i)).ToList(); }
        public static SelectionSet FromObjectIds(ObjectId[] ids) => new SelectionSet(ids);
        public int Count => items.Count;
        public SelectedObject this[int index] => items[index];
        public ObjectId[] GetObjectIds() => items.Select(i => i.ObjectId).ToArray();
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>
    /// Filter of a selection: group 0 entity type ("LWPOLYLINE", "INSERT"...), 2 block name, 8
    /// layer, 62 colour index; text values may hold several patterns separated by commas, with *
    /// and ? wildcards. Conditions of different groups must all hold; -4 operators are not read.
    /// </summary>
    public class SelectionFilter
    {
        private readonly TypedValue[] values;
        public SelectionFilter(TypedValue[] value) { values = value ?? new TypedValue[0]; }
        public TypedValue[] GetFilter() => values;

        internal bool Matches(DBObject o)
        {
            foreach (var g in values.Where(v => v.TypeCode != -4).GroupBy(v => v.TypeCode))
            {
                string actual;
                switch (g.Key)
                {
                    case 0: actual = o.GetRXClass().DxfName; break;
                    case 2: actual = (o as BlockReference)?.Name; break;
                    case 8: actual = (o as Entity)?.Layer; break;
                    case 62: actual = (o as Entity)?.ColorIndex.ToString(CultureInfo.InvariantCulture); break;
                    default: continue;
                }
                if (actual == null || !g.Any(v => Wild(Convert.ToString(v.Value, CultureInfo.InvariantCulture), actual))) return false;
            }
            return true;
        }

        private static bool Wild(string patterns, string s) =>
            patterns.Split(',').Any(p => Regex.IsMatch(s, "^" + Regex.Escape(p.Trim()).Replace("\\*", ".*").Replace("\\?", ".").Replace("`", "") + "$", RegexOptions.IgnoreCase));
    }

    public class Editor
    {
        private readonly Document document;
        private Point3d lastPoint;
        private ObjectId[] implied = new ObjectId[0];

        internal Editor(Document document) { this.document = document; }

        public Document Document => document;
        public Matrix3d CurrentUserCoordinateSystem { get; set; } = Matrix3d.Identity;
        public bool IsQuiescent => Host.Commands.CurrentCommand == null;

        public void WriteMessage(string message) => Host.Out.Write(message);
        public void WriteMessage(string message, params object[] parameter) => Host.Out.Write(string.Format(message, parameter));
        public void Regen() { }
        public void UpdateScreen() { }
        public void PostCommandPrompt() { }

        private enum Kind { Value, Enter, Cancel, Keyword }

        /// <summary>Reads one answer; UI lines are run by the host while waiting.</summary>
        private Kind Read(PromptOptions opts, string message, out string text, out Keyword keyword)
        {
            keyword = null;
            text = Host.Commands.ReadInput(message);
            if (text == null || text.Trim().Equals("*cancel*", StringComparison.OrdinalIgnoreCase)) return Kind.Cancel;
            text = text.Trim();
            if (text.Length == 0) return Kind.Enter;
            if (opts != null && opts.Keywords.Count > 0)
            {
                keyword = opts.Keywords.Match(text);
                if (keyword != null) return Kind.Keyword;
            }
            return Kind.Value;
        }

        private void Invalid(string what) => WriteMessage("\n" + what);

        public PromptPointResult GetPoint(string message) => GetPoint(new PromptPointOptions(message));
        public PromptPointResult GetPoint(PromptPointOptions options)
        {
            while (true)
            {
                switch (Read(options, options.FullMessage, out string text, out Keyword kw))
                {
                    case Kind.Cancel: return new PromptPointResult(PromptStatus.Cancel, "", Point3d.Origin);
                    case Kind.Enter:
                        if (options.AllowNone) return new PromptPointResult(PromptStatus.None, "", Point3d.Origin);
                        return new PromptPointResult(PromptStatus.Cancel, "", Point3d.Origin);
                    case Kind.Keyword: return new PromptPointResult(PromptStatus.Keyword, kw.GlobalName, Point3d.Origin);
                }
                if (TryPoint(text, options.UseBasePoint ? options.BasePoint : lastPoint, out Point3d p))
                {
                    lastPoint = p;
                    return new PromptPointResult(PromptStatus.OK, "", p);
                }
                if (options.AllowArbitraryInput) return new PromptPointResult(PromptStatus.Keyword, text, Point3d.Origin);
                Invalid("Point or option keyword required.");
            }
        }

        internal static bool TryPoint(string text, Point3d basePoint, out Point3d p)
        {
            p = Point3d.Origin;
            bool relative = text.StartsWith("@");
            if (relative) text = text.Substring(1);
            string[] parts = text.Split(new[] { ',', ' ', ';' }, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length < 2 || parts.Length > 3) return false;
            var v = new double[3];
            for (int i = 0; i < parts.Length; i++)
                if (!double.TryParse(parts[i], NumberStyles.Float, CultureInfo.InvariantCulture, out v[i])) return false;
            p = new Point3d(v[0], v[1], v[2]);
            if (relative) p = basePoint + p.GetAsVector();
            return true;
        }

        public PromptDoubleResult GetDouble(string message) => GetDouble(new PromptDoubleOptions(message));
        public PromptDoubleResult GetDouble(PromptDoubleOptions options) => ReadDouble(options, null);
        public PromptDoubleResult GetDistance(string message) => GetDistance(new PromptDistanceOptions(message));
        public PromptDoubleResult GetDistance(PromptDistanceOptions options) =>
            ReadDouble(options, t => options.UseBasePoint && TryPoint(t, options.BasePoint, out Point3d p) ? p.DistanceTo(options.BasePoint) : (double?)null);
        public PromptDoubleResult GetAngle(string message) => GetAngle(new PromptAngleOptions(message));
        /// <summary>An angle typed in degrees, or a point whose direction from the base point gives it; the result is in radians.</summary>
        public PromptDoubleResult GetAngle(PromptAngleOptions options)
        {
            PromptDoubleResult r = ReadDouble(options, t => options.UseBasePoint && TryPoint(t, options.BasePoint, out Point3d p)
                ? new Vector2d(p.X - options.BasePoint.X, p.Y - options.BasePoint.Y).Angle * 180 / Math.PI : (double?)null);
            return r.Status == PromptStatus.OK ? new PromptDoubleResult(PromptStatus.OK, r.StringResult, r.Value * Math.PI / 180) : r;
        }

        private PromptDoubleResult ReadDouble(PromptDoubleOptions options, Func<string, double?> alt)
        {
            while (true)
            {
                switch (Read(options, options.FullMessage, out string text, out Keyword kw))
                {
                    case Kind.Cancel: return new PromptDoubleResult(PromptStatus.Cancel, "", 0);
                    case Kind.Enter:
                        if (options.UseDefaultValue) return new PromptDoubleResult(PromptStatus.OK, "", options.DefaultValue);
                        if (options.AllowNone) return new PromptDoubleResult(PromptStatus.None, "", 0);
                        return new PromptDoubleResult(PromptStatus.Cancel, "", 0);
                    case Kind.Keyword: return new PromptDoubleResult(PromptStatus.Keyword, kw.GlobalName, 0);
                }
                double? v = double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out double d) ? d : alt?.Invoke(text);
                if (v == null)
                {
                    if (options.AllowArbitraryInput) return new PromptDoubleResult(PromptStatus.Keyword, text, 0);
                    Invalid("Requires numeric value.");
                    continue;
                }
                if (!options.AllowZero && v.Value == 0) { Invalid("Value must be nonzero."); continue; }
                if (!options.AllowNegative && v.Value < 0) { Invalid("Value must be positive."); continue; }
                return new PromptDoubleResult(PromptStatus.OK, "", v.Value);
            }
        }

        public PromptIntegerResult GetInteger(string message) => GetInteger(new PromptIntegerOptions(message));
        public PromptIntegerResult GetInteger(PromptIntegerOptions options)
        {
            while (true)
            {
                switch (Read(options, options.FullMessage, out string text, out Keyword kw))
                {
                    case Kind.Cancel: return new PromptIntegerResult(PromptStatus.Cancel, "", 0);
                    case Kind.Enter:
                        if (options.UseDefaultValue) return new PromptIntegerResult(PromptStatus.OK, "", options.DefaultValue);
                        if (options.AllowNone) return new PromptIntegerResult(PromptStatus.None, "", 0);
                        return new PromptIntegerResult(PromptStatus.Cancel, "", 0);
                    case Kind.Keyword: return new PromptIntegerResult(PromptStatus.Keyword, kw.GlobalName, 0);
                }
                if (!int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out int v))
                {
                    if (options.AllowArbitraryInput) return new PromptIntegerResult(PromptStatus.Keyword, text, 0);
                    Invalid("Requires an integer value.");
                    continue;
                }
                if (!options.AllowZero && v == 0) { Invalid("Value must be nonzero."); continue; }
                if (!options.AllowNegative && v < 0) { Invalid("Value must be positive."); continue; }
                if (v < options.LowerLimit || v > options.UpperLimit) { Invalid("Value out of range."); continue; }
                return new PromptIntegerResult(PromptStatus.OK, "", v);
            }
        }

        public PromptResult GetKeywords(string message, params string[] globalKeywords)
        {
            var o = new PromptKeywordOptions(message);
            foreach (string k in globalKeywords) o.Keywords.Add(k);
            return GetKeywords(o);
        }
        public PromptResult GetKeywords(PromptKeywordOptions options)
        {
            while (true)
            {
                switch (Read(options, options.FullMessage, out string text, out Keyword kw))
                {
                    case Kind.Cancel: return new PromptResult(PromptStatus.Cancel, "");
                    case Kind.Enter:
                        if (!string.IsNullOrEmpty(options.Keywords.Default)) return new PromptResult(PromptStatus.OK, options.Keywords.Default);
                        if (options.AllowNone) return new PromptResult(PromptStatus.None, "");
                        return new PromptResult(PromptStatus.Cancel, "");
                    case Kind.Keyword: return new PromptResult(PromptStatus.OK, kw.GlobalName);
                }
                if (options.AllowArbitraryInput) return new PromptResult(PromptStatus.OK, text);
                Invalid("Invalid option keyword.");
            }
        }

        public PromptResult GetString(string message) => GetString(new PromptStringOptions(message));
        /// <summary>Enter gives the default value, or an empty string (status OK), as the host does.</summary>
        public PromptResult GetString(PromptStringOptions options)
        {
            string text = Host.Commands.ReadInput(options.FullMessage);
            if (text == null || text.Trim().Equals("*cancel*", StringComparison.OrdinalIgnoreCase)) return new PromptResult(PromptStatus.Cancel, "");
            if (!options.AllowSpaces) text = text.Trim().Split(' ')[0];
            if (text.Length == 0 && options.UseDefaultValue) text = options.DefaultValue;
            return new PromptResult(PromptStatus.OK, text);
        }

        public PromptEntityResult GetEntity(string message) => GetEntity(new PromptEntityOptions(message));
        /// <summary>Answered by an entity's handle (as the host's LIST shows it) or "last".</summary>
        public PromptEntityResult GetEntity(PromptEntityOptions options)
        {
            while (true)
            {
                switch (Read(options, options.FullMessage, out string text, out Keyword kw))
                {
                    case Kind.Cancel: return new PromptEntityResult(PromptStatus.Cancel, "", ObjectId.Null, Point3d.Origin);
                    case Kind.Enter:
                        if (options.AllowNone) return new PromptEntityResult(PromptStatus.None, "", ObjectId.Null, Point3d.Origin);
                        return new PromptEntityResult(PromptStatus.Cancel, "", ObjectId.Null, Point3d.Origin);
                    case Kind.Keyword: return new PromptEntityResult(PromptStatus.Keyword, kw.GlobalName, ObjectId.Null, Point3d.Origin);
                }
                List<Entity> found = Host.FindEntities(document.Database, text);
                if (found == null || found.Count != 1) { Invalid("Select an object by its handle."); continue; }
                if (!options.Allows(found[0])) { WriteMessage(options.RejectMessage); continue; }
                Point3d picked = found[0].DefiningPoints().FirstOrDefault();
                return new PromptEntityResult(PromptStatus.OK, "", found[0].ObjectId, picked);
            }
        }

        public PromptSelectionResult GetSelection() => GetSelection(new PromptSelectionOptions(), null);
        public PromptSelectionResult GetSelection(SelectionFilter filter) => GetSelection(new PromptSelectionOptions(), filter);
        public PromptSelectionResult GetSelection(PromptSelectionOptions options) => GetSelection(options, null);
        /// <summary>
        /// A command with UsePickSet takes the implied selection when there is one. Otherwise the
        /// answer is handles separated by spaces or commas, "all" or "last"; the filter then
        /// applies. "none" (or handles the filter drops) gives an empty selection: status Error.
        /// </summary>
        public PromptSelectionResult GetSelection(PromptSelectionOptions options, SelectionFilter filter)
        {
            if ((Host.Commands.CurrentFlags & CommandFlags.UsePickSet) != 0 && implied.Length > 0)
            {
                ObjectId[] ids = implied.Where(id => id.IsValid && !id.IsErased && (filter == null || filter.Matches(id.Obj))).ToArray();
                if (ids.Length > 0) return new PromptSelectionResult(PromptStatus.OK, new SelectionSet(ids));
            }
            while (true)
            {
                string msg = PromptOptions.Colon(options.MessageForAdding, options.Keywords.Count > 0 ? " " + options.Keywords.GetDisplayString(true) : "");
                string text = Host.Commands.ReadInput(msg);
                if (text == null || text.Trim().Length == 0 || text.Trim().Equals("*cancel*", StringComparison.OrdinalIgnoreCase))
                    return new PromptSelectionResult(PromptStatus.Cancel, null);
                text = text.Trim();
                if (options.Keywords.Count > 0 && options.Keywords.Match(text) is Keyword kw)
                {
                    WriteMessage("\n" + kw.GlobalName);
                    return new PromptSelectionResult(PromptStatus.Keyword, null);
                }
                if (text.Equals("none", StringComparison.OrdinalIgnoreCase))
                {
                    WriteMessage("\n0 found");
                    return new PromptSelectionResult(PromptStatus.Error, null);
                }
                List<Entity> found = Host.FindEntities(document.Database, text);
                if (found == null) { Invalid("Type handles, \"all\", \"last\" or \"none\"."); continue; }
                ObjectId[] sel = found.Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId).Distinct().ToArray();
                if (options.SingleOnly && sel.Length > 1) sel = sel.Take(1).ToArray();
                WriteMessage("\n" + sel.Length + " found");
                if (sel.Length == 0) return new PromptSelectionResult(PromptStatus.Error, null);
                return new PromptSelectionResult(PromptStatus.OK, new SelectionSet(sel));
            }
        }

        public PromptSelectionResult SelectAll() => SelectAll(null);
        public PromptSelectionResult SelectAll(SelectionFilter filter)
        {
            ObjectId[] ids = Host.FindEntities(document.Database, "all").Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId).ToArray();
            return ids.Length == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(ids));
        }

        /// <summary>The pickfirst selection (set with the host's SELECT command).</summary>
        public PromptSelectionResult SelectImplied()
        {
            ObjectId[] ids = implied.Where(id => id.IsValid && !id.IsErased).ToArray();
            return ids.Length == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(ids));
        }

        public void SetImpliedSelection(ObjectId[] selectedObjects)
        {
            ObjectId[] ids = selectedObjects ?? new ObjectId[0];
            bool changed = !ids.SequenceEqual(implied);
            implied = ids;
            if (changed) document.RaiseImpliedSelectionChanged();
        }
        public void SetImpliedSelection(SelectionSet selectionSet) => SetImpliedSelection(selectionSet?.GetObjectIds());
    }
}
