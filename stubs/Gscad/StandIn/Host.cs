// Part of the GstarCAD stand-in (not of the host's API): what the stand-in host program uses to
// drive the API stand-in: the command line (typed lines, text sent by SendStringToExecute, the
// running command), documents (new, open, activate, close, save), the pickfirst selection,
// finding entities by handle, and the listing of a drawing's entities.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Runtime;
using CoreApp = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Gscad.StandIn
{
    public class CommandLine
    {
        internal CommandLine() { }
        private readonly LinkedList<string> queue = new LinkedList<string>();
        private readonly List<string> deferred = new List<string>();

        /// <summary>Gives the next typed line, waiting for it; null at the end of input.</summary>
        public Func<string> ExternalReader { get; set; } = Console.ReadLine;
        /// <summary>Runs a host line (e.g. "UI ...") typed while a prompt waits; returns whether it was one.</summary>
        public Func<string, bool> HostLineHandler { get; set; }

        internal string CurrentCommand { get; private set; }
        internal CommandFlags CurrentFlags { get; private set; }

        public void BeginCommand(string name, CommandFlags flags)
        {
            CurrentCommand = name;
            CurrentFlags = flags;
        }

        /// <summary>Ends the command; text sent meanwhile now waits on the command line.</summary>
        public void EndCommand()
        {
            CurrentCommand = null;
            CurrentFlags = CommandFlags.Modal;
            foreach (string s in deferred) queue.AddLast(s);
            deferred.Clear();
        }

        /// <summary>Text for the command line: each space or newline acts as Enter. Sent during a command, it runs after it.</summary>
        public void Send(Document doc, string text)
        {
            var tokens = new List<string>();
            var cur = new StringBuilder();
            foreach (char c in text)
            {
                if (c == ' ' || c == '\n' || c == '\r')
                {
                    if (c == '\r') continue;
                    tokens.Add(cur.ToString());
                    cur.Clear();
                }
                else cur.Append(c);
            }
            if (cur.Length > 0) tokens.Add(cur.ToString());
            if (CurrentCommand != null) deferred.AddRange(tokens);
            else foreach (string t in tokens) queue.AddLast(t);
        }

        public bool TryDequeue(out string line)
        {
            line = null;
            if (queue.Count == 0) return false;
            line = queue.First.Value;
            queue.RemoveFirst();
            return true;
        }

        /// <summary>Shows the prompt and returns the answer (queued text first, then typed lines), echoed; null at the end of input.</summary>
        internal string ReadInput(string prompt)
        {
            Host.Out.Write(prompt.StartsWith("\n") ? prompt : "\n" + prompt);
            while (true)
            {
                string line;
                if (!TryDequeue(out line)) line = ExternalReader();
                if (line == null)
                {
                    Host.Out.WriteLine("*Cancel*");
                    return null;
                }
                if (HostLineHandler != null && HostLineHandler(line)) continue;
                Host.Out.WriteLine(line);
                return line;
            }
        }
    }

    public static class Host
    {
        private static TextWriter output = Console.Out;
        public static TextWriter Out { get => output; set => output = value ?? Console.Out; }
        public static CommandLine Commands { get; } = new CommandLine();

        private static int drawingCount;

        private static DocumentCollection Documents => CoreApp.DocumentManager;

        public static Document NewDocument()
        {
            var db = new Database(true, false);
            var doc = new Document("Drawing" + (++drawingCount) + ".dwg", db);
            Documents.Add(doc);
            Documents.Activate(doc);
            return doc;
        }

        /// <summary>Opens a drawing in the stand-in's text format and makes it active.</summary>
        public static Document OpenDocument(string path)
        {
            var db = new Database(false, false);
            db.ReadDwgFile(path, FileShare.Read, true, "");
            var doc = new Document(Path.GetFullPath(path), db);
            Documents.Add(doc);
            Documents.Activate(doc);
            return doc;
        }

        public static void ActivateDocument(Document doc) => Documents.Activate(doc);

        public static void CloseDocument(Document doc)
        {
            Documents.Remove(doc);
            if (Documents.MdiActiveDocument == null && Documents.Count > 0)
                Documents.Activate(Documents.documents[Documents.Count - 1]);
        }

        /// <summary>Saves in the text format; the database's BeginSave event comes first.</summary>
        public static void SaveDocument(Document doc, string path)
        {
            path = string.IsNullOrEmpty(path) ? doc.Name : path;
            doc.Database.Save(path);
            doc.Name = Path.GetFullPath(path);
        }

        public static void RaiseCommandWillStart(Document doc, string name) => doc.RaiseCommandWillStart(name);
        public static void RaiseCommandEnded(Document doc, string name) => doc.RaiseCommandEnded(name);

        /// <summary>
        /// The model space entities the text names: handles (hex, as the listing shows them)
        /// separated by spaces or commas, "all" or "last". Null when a word is neither.
        /// </summary>
        public static List<Entity> FindEntities(Database db, string text)
        {
            var ms = (BlockTableRecord)db.ModelSpaceId.Obj;
            var all = ms.Entities.ToList();
            var found = new List<Entity>();
            foreach (string w in text.Split(new[] { ' ', ',', ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                if (w.Equals("all", StringComparison.OrdinalIgnoreCase)) { found.AddRange(all); continue; }
                if (w.Equals("last", StringComparison.OrdinalIgnoreCase)) { if (all.Count > 0) found.Add(all[all.Count - 1]); continue; }
                string h = w.Trim('[', ']', '(', ')');
                if (!long.TryParse(h, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out long v)) return null;
                Entity e = all.FirstOrDefault(x => x.Handle.Value == v);
                if (e != null) found.Add(e);
            }
            return found.Distinct().ToList();
        }

        /// <summary>Sets the pickfirst selection (raising ImpliedSelectionChanged when it changes).</summary>
        public static void SetImpliedSelection(Document doc, IEnumerable<Entity> entities) =>
            doc.Editor.SetImpliedSelection(entities.Select(e => e.ObjectId).ToArray());

        /// <summary>The drawing's model space entities, one item each in the drawing file's format, with areas and lengths as comments.</summary>
        public static string ListEntities(Database db, string which = null)
        {
            var ms = (BlockTableRecord)db.ModelSpaceId.Obj;
            IEnumerable<Entity> ents = which == null ? ms.Entities : (FindEntities(db, which) ?? new List<Entity>());
            var sb = new StringBuilder();
            int n = 0;
            foreach (Entity e in ents)
            {
                n++;
                DrawingFile.WriteEntity(e, sb, "");
                string info = Info(e);
                if (info.Length > 0) sb.AppendLine("  # " + info);
            }
            sb.AppendLine("# " + n + " entities");
            return sb.ToString();
        }

        private static string Info(Entity e)
        {
            var ci = CultureInfo.InvariantCulture;
            switch (e)
            {
                case Polyline p: return "length=" + p.Length.ToString("0.####", ci) + (p.Closed ? " area=" + p.Area.ToString("0.####", ci) : "");
                case Region r: return "area=" + r.Area.ToString("0.####", ci) + " loops=" + r.Paths.Count + " parts=" + r.Components().Count;
                case Circle c: return "area=" + c.Area.ToString("0.####", ci);
                case BlockReference b:
                    return "name=" + b.Name + (b.IsDynamicBlock ? " dynamic=" + ((BlockTableRecord)b.DynamicBlockTableRecord.Obj).Name : "")
                        + " rotationDeg=" + (b.Rotation * 180 / Math.PI).ToString("0.####", ci);
                default: return "";
            }
        }

        /// <summary>The block definitions: dynamic properties, attribute definitions, entity count.</summary>
        public static string ListBlocks(Database db)
        {
            var sb = new StringBuilder();
            foreach (ObjectId id in ((BlockTable)db.BlockTableId.Obj).Ids)
            {
                var r = (BlockTableRecord)id.Obj;
                if (r.IsLayout) continue;
                sb.AppendLine("BLOCK name=" + DrawingFile.Q(r.Name) + (r.IsDynamicBlock ? " dynamic" : "") + (r.IsAnonymous ? " anonymous" : "")
                    + " entities=" + r.Entities.Count() + " references=" + r.GetBlockReferenceIds(true, false).Count
                    + (r.IsDynamicBlock ? " anonymousCopies=" + r.GetAnonymousBlockIds().Count : ""));
                foreach (DynamicPropertyDefinition d in r.DynamicProperties)
                    sb.AppendLine("  DYNPROP name=" + DrawingFile.Q(d.Name) + " value=" + DrawingFile.Q(Convert.ToString(d.DefaultValue, CultureInfo.InvariantCulture)));
                foreach (AttributeDefinition a in r.Entities.OfType<AttributeDefinition>())
                    sb.AppendLine("  ATTDEF tag=" + DrawingFile.Q(a.Tag) + " text=" + DrawingFile.Q(a.TextString));
            }
            return sb.ToString();
        }

        /// <summary>The grips of an entity as the editor would show them (grip overrules apply).</summary>
        public static string ListGrips(Entity e)
        {
            var grips = new GripDataCollection();
            e.GetGripPoints(grips, 1, 5, Gssoft.Gscad.Geometry.Vector3d.ZAxis, GetGripPointsFlags.GripPointsOnly);
            return "GRIPS handle=" + e.Handle + " count=" + grips.Count + (grips.Count > 0 ? " " + string.Join(" ", grips.Select(g => g.GripPoint.ToString())) : "");
        }
    }
}
