// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.EditorInput: the editor of a
// document, which writes messages to the command line and answers its prompts from typed lines
// (see Gscad.StandIn.CommandLine): points "x,y[,z]" (or "@dx,dy" from the base point), numbers,
// entities and selections by handle. An empty line is Enter (the default value, or None where the
// prompt allows it, else Cancel); "*cancel*" or the end of input is Cancel. Wrong input is
// refused with a message and asked for again.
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
    /// <summary>
    /// Only four statuses are defined; the library's enum has others, such as Keyword, which no
    /// prompt here can return.
    /// </summary>
    public enum PromptStatus { None = 5000, OK = 5100, Cancel = -5002, Error = -5001 }

    /// <summary>
    /// There is no keyword support: the library's PromptOptions has a Keywords collection and
    /// AppendKeywordsToMessage, and neither exists here, so a keyword typed at a prompt is read as
    /// ordinary input.
    /// </summary>
    public abstract class PromptOptions
    {
        protected PromptOptions(string message) { Message = message ?? ""; }
        internal string Message { get; }

        internal virtual string FullMessage => Colon(Message, "");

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
        public bool UseBasePoint { internal get; set; }
        public Point3d BasePoint { internal get; set; }
    }

    public abstract class PromptNumericalOptions : PromptOptions
    {
        protected PromptNumericalOptions(string message) : base(message) { }
        public bool AllowNone { internal get; set; }
        public bool AllowZero { internal get; set; } = true;
        public bool AllowNegative { internal get; set; } = true;
        public bool UseDefaultValue { internal get; set; }
        internal abstract string DefaultText { get; }
        internal override string FullMessage => UseDefaultValue ? Colon(Message, " <" + DefaultText + ">") : base.FullMessage;
    }

    public class PromptDoubleOptions : PromptNumericalOptions
    {
        public PromptDoubleOptions(string message) : base(message) { }
        public double DefaultValue { internal get; set; }
        internal override string DefaultText => DefaultValue.ToString(CultureInfo.InvariantCulture);
    }

    public class PromptIntegerOptions : PromptNumericalOptions
    {
        public PromptIntegerOptions(string message) : base(message) { }
        public int DefaultValue { internal get; set; }
        internal override string DefaultText => DefaultValue.ToString(CultureInfo.InvariantCulture);
    }

    public class PromptEntityOptions : PromptOptions
    {
        private readonly List<KeyValuePair<Type, bool>> allowed = new List<KeyValuePair<Type, bool>>();
        private string rejectMessage = "\nObject of wrong type.";
        public PromptEntityOptions(string message) : base(message) { }
        public void SetRejectMessage(string message) => rejectMessage = message;
        /// <summary>
        /// Nothing checks that SetRejectMessage was called first; the library throws when
        /// AddAllowedClass comes before a reject message is set.
        /// </summary>
        public void AddAllowedClass(Type type, bool match) => allowed.Add(new KeyValuePair<Type, bool>(type, match));
        internal string RejectMessage => rejectMessage;
        internal bool Allows(DBObject o) =>
            allowed.Count == 0 || allowed.Any(a => a.Value ? o.GetType() == a.Key : a.Key.IsInstanceOfType(o));
    }

    public class PromptSelectionOptions
    {
        public string MessageForAdding { internal get; set; } = "Select objects";
    }

    public class PromptResult
    {
        internal PromptResult(PromptStatus status) { Status = status; }
        public PromptStatus Status { get; }
    }

    public class PromptPointResult : PromptResult
    {
        internal PromptPointResult(PromptStatus status, Point3d value) : base(status) { Value = value; }
        public Point3d Value { get; }
    }

    public class PromptDoubleResult : PromptResult
    {
        internal PromptDoubleResult(PromptStatus status, double value) : base(status) { Value = value; }
        public double Value { get; }
    }

    public class PromptIntegerResult : PromptResult
    {
        internal PromptIntegerResult(PromptStatus status, int value) : base(status) { Value = value; }
        public int Value { get; }
    }

    public class PromptEntityResult : PromptResult
    {
        /// <summary>
        /// Unlike the library's result, there is no PickedPoint, since entities are chosen here by
        /// handle, not picked.
        /// </summary>
        internal PromptEntityResult(PromptStatus status, ObjectId id) : base(status) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class PromptSelectionResult
    {
        internal PromptSelectionResult(PromptStatus status, SelectionSet value) { Status = status; Value = value; }
        public PromptStatus Status { get; }
        public SelectionSet Value { get; }
    }

    public class SelectedObject
    {
        internal SelectedObject(ObjectId id) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class SelectionSet : IEnumerable
    {
        private readonly List<SelectedObject> items;
        internal SelectionSet(IEnumerable<ObjectId> ids) { items = ids.Select(i => new SelectedObject(i)).ToList(); }
        public int Count => items.Count;
        public ObjectId[] GetObjectIds() => items.Select(i => i.ObjectId).ToArray();
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>
    /// Filter of a selection: group 0 entity type ("LWPOLYLINE", "INSERT"...), 2 block name, 8
    /// layer; text values may hold several patterns separated by commas, with * and ? wildcards.
    /// Conditions of different groups must all hold.
    /// </summary>
    public class SelectionFilter
    {
        private readonly TypedValue[] values;
        public SelectionFilter(TypedValue[] value) { values = value ?? new TypedValue[0]; }

        internal bool Matches(DBObject o)
        {
            foreach (var g in values.GroupBy(v => v.TypeCode))
            {
                string actual;
                switch (g.Key)
                {
                    case 0: actual = o.GetRXClass().DxfName; break;
                    case 2: actual = (o as BlockReference)?.Name; break;
                    case 8: actual = (o as Entity)?.Layer; break;
                    // Any group other than 0, 2 and 8 is skipped, including -4 logical and
                    // relational operators, and so matches everything; the library applies every
                    // DXF group code in the filter.
                    default: continue;
                }
                if (actual == null || !g.Any(v => Wild(Convert.ToString(v.Value, CultureInfo.InvariantCulture), actual))) return false;
            }
            return true;
        }

        /// <summary>
        /// Only the * and ? wildcards and comma lists are handled, and a backquote is simply
        /// dropped; the library's wildcards also include #, @, ~ and brackets, and use the
        /// backquote to make the next character literal.
        /// </summary>
        private static bool Wild(string patterns, string s) =>
            patterns.Split(',').Any(p => Regex.IsMatch(s, "^" + Regex.Escape(p.Trim()).Replace("\\*", ".*").Replace("\\?", ".").Replace("`", "") + "$", RegexOptions.IgnoreCase));
    }

    public class Editor
    {
        private readonly Document document;
        private Point3d lastPoint;
        private ObjectId[] implied = new ObjectId[0];

        internal Editor(Document document) { this.document = document; }

        /// <summary>The user coordinate system: the world one (the stand-in has no other).</summary>
        public Matrix3d CurrentUserCoordinateSystem => Matrix3d.Identity;

        public void WriteMessage(string message) => Host.Out.Write(message);

        private enum Kind { Value, Enter, Cancel }

        /// <summary>Reads one answer (UI lines are run by the host meanwhile).</summary>
        private static Kind Read(string message, out string text)
        {
            text = Host.Commands.ReadInput(message);
            if (text == null || text.Trim().Equals("*cancel*", StringComparison.OrdinalIgnoreCase)) return Kind.Cancel;
            text = text.Trim();
            return text.Length == 0 ? Kind.Enter : Kind.Value;
        }

        private void Invalid(string what) => WriteMessage("\n" + what);

        public PromptPointResult GetPoint(PromptPointOptions options)
        {
            while (true)
            {
                Kind k = Read(options.FullMessage, out string text);
                if (k != Kind.Value) return new PromptPointResult(PromptStatus.Cancel, Point3d.Origin);
                if (TryPoint(text, options.UseBasePoint ? options.BasePoint : lastPoint, out Point3d p))
                {
                    lastPoint = p;
                    return new PromptPointResult(PromptStatus.OK, p);
                }
                Invalid("Point required (x,y or x,y,z or @dx,dy).");
            }
        }

        private static bool TryPoint(string text, Point3d basePoint, out Point3d p)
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
            if (relative) p = Point3d.Add(basePoint, p.GetAsVector());
            return true;
        }

        public PromptDoubleResult GetDouble(PromptDoubleOptions options)
        {
            while (true)
            {
                switch (Read(options.FullMessage, out string text))
                {
                    case Kind.Cancel: return new PromptDoubleResult(PromptStatus.Cancel, 0);
                    case Kind.Enter:
                        if (options.UseDefaultValue) return new PromptDoubleResult(PromptStatus.OK, options.DefaultValue);
                        return new PromptDoubleResult(options.AllowNone ? PromptStatus.None : PromptStatus.Cancel, 0);
                }
                if (!double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out double v)) { Invalid("Requires numeric value."); continue; }
                if (!options.AllowZero && v == 0) { Invalid("Value must be nonzero."); continue; }
                if (!options.AllowNegative && v < 0) { Invalid("Value must be positive."); continue; }
                return new PromptDoubleResult(PromptStatus.OK, v);
            }
        }

        public PromptIntegerResult GetInteger(PromptIntegerOptions options)
        {
            while (true)
            {
                switch (Read(options.FullMessage, out string text))
                {
                    case Kind.Cancel: return new PromptIntegerResult(PromptStatus.Cancel, 0);
                    case Kind.Enter:
                        if (options.UseDefaultValue) return new PromptIntegerResult(PromptStatus.OK, options.DefaultValue);
                        return new PromptIntegerResult(options.AllowNone ? PromptStatus.None : PromptStatus.Cancel, 0);
                }
                if (!int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out int v)) { Invalid("Requires an integer value."); continue; }
                if (!options.AllowZero && v == 0) { Invalid("Value must be nonzero."); continue; }
                if (!options.AllowNegative && v < 0) { Invalid("Value must be positive."); continue; }
                return new PromptIntegerResult(PromptStatus.OK, v);
            }
        }

        /// <summary>Answered by an entity's handle (as the host's LIST shows it) or "last".</summary>
        public PromptEntityResult GetEntity(PromptEntityOptions options)
        {
            while (true)
            {
                if (Read(options.FullMessage, out string text) != Kind.Value) return new PromptEntityResult(PromptStatus.Cancel, ObjectId.Null);
                List<Entity> found = Host.FindEntities(document.Database, text);
                if (found == null || found.Count != 1) { Invalid("Select one object by its handle."); continue; }
                if (!options.Allows(found[0])) { WriteMessage(options.RejectMessage); continue; }
                return new PromptEntityResult(PromptStatus.OK, found[0].ObjectId);
            }
        }

        public PromptSelectionResult GetSelection() => GetSelection(new PromptSelectionOptions(), null);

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
                // An empty line gives Cancel here, while in the library ending a selection with
                // nothing selected gives Error.
                if (Read(PromptOptions.Colon(options.MessageForAdding, ""), out string text) != Kind.Value)
                    return new PromptSelectionResult(PromptStatus.Cancel, null);
                if (text.Equals("none", StringComparison.OrdinalIgnoreCase))
                {
                    WriteMessage("\n0 found");
                    return new PromptSelectionResult(PromptStatus.Error, null);
                }
                List<Entity> found = Host.FindEntities(document.Database, text);
                if (found == null) { Invalid("Type handles, \"all\", \"last\" or \"none\"."); continue; }
                ObjectId[] sel = found.Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId).Distinct().ToArray();
                WriteMessage("\n" + sel.Length + " found");
                if (sel.Length == 0) return new PromptSelectionResult(PromptStatus.Error, null);
                return new PromptSelectionResult(PromptStatus.OK, new SelectionSet(sel));
            }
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
    }
}
