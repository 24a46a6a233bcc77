// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.Runtime: the plug-in attributes
// (commands, extension application), the CAD exception, the wrapper base class, runtime classes
// and overrule registration.
using System;
using System.Collections.Generic;

namespace Gssoft.Gscad.Runtime
{
    [Flags]
    public enum CommandFlags
    {
        Modal = 0,
        UsePickSet = 2,
        Session = 2097152,
    }

    /// <summary>Marks a method as a command; the host runs it when its global name is typed.</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) : this(null, globalName, CommandFlags.Modal) { }
        public CommandMethodAttribute(string groupName, string globalName, CommandFlags flags)
        {
            GlobalName = globalName;
            Flags = flags;
        }
        public string GlobalName { get; }
        public CommandFlags Flags { get; }
    }

    /// <summary>Names the class whose Initialize the host calls once the assembly is loaded.</summary>
    [AttributeUsage(AttributeTargets.Assembly)]
    public sealed class ExtensionApplicationAttribute : Attribute
    {
        public ExtensionApplicationAttribute(Type type) { Type = type; }
        public Type Type { get; }
    }

    public interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }

    public enum ErrorStatus
    {
        Ok = 0,
        InvalidInput = 5,
        NullObjectId = 6,
        InvalidIndex = 7,
        KeyNotFound = 24,
        DuplicateKey = 44,
        InvalidKey = 50,
        NotApplicable = 51,
        WasErased = 84,
        NotOpenForWrite = 86,
        NoActiveTransactions = 98,
        NotTopTransaction = 99,
        WrongDatabase = 103,
        NotInDatabase = 105,
        AlreadyInDb = 106,
        RegappIdNotFound = 122,
        DegenerateGeometry = 135,
        InvalidResBuf = 156,
        FileNotFound = 202,
    }

    public class Exception : System.Exception
    {
        public Exception(ErrorStatus status, string message) : base(status + ": " + message) { ErrorStatus = status; }
        internal Exception(ErrorStatus status) : this(status, status.ToString()) { }
        internal ErrorStatus ErrorStatus { get; }
    }

    /// <summary>Base of every wrapped host object.</summary>
    public abstract class DisposableWrapper : IDisposable
    {
        private bool disposed;
        /// <summary>True once the wrapped object is gone (disposed and not held by a database).</summary>
        public bool IsNull => disposed;
        public bool IsDisposed => disposed;
        public void Dispose()
        {
            if (disposed) return;
            disposed = OnDispose();
            GC.SuppressFinalize(this);
        }
        /// <summary>Returns whether the object is really gone (objects held by a database stay alive).</summary>
        protected virtual bool OnDispose() => true;
    }

    public abstract class RXObject : DisposableWrapper
    {
        private static readonly Dictionary<Type, RXClass> classes = new Dictionary<Type, RXClass>();
        public static RXClass GetClass(Type type)
        {
            lock (classes)
            {
                if (!classes.TryGetValue(type, out RXClass c))
                {
                    c = new RXClass(type);
                    classes.Add(type, c);
                }
                return c;
            }
        }
        internal virtual RXClass GetRXClass() => GetClass(GetType());
    }

    public class RXClass : RXObject
    {
        internal RXClass(Type type) { Type = type; }
        internal Type Type { get; }
        internal string DxfName => DxfNames.Of(Type);
        internal bool IsDerivedFrom(RXClass other) => other.Type.IsAssignableFrom(Type);
    }

    internal static class DxfNames
    {
        internal static string Of(Type t)
        {
            switch (t.Name)
            {
                case "Polyline": return "LWPOLYLINE";
                case "BlockReference": return "INSERT";
                case "DBText": return "TEXT";
                case "AttributeReference": return "ATTRIB";
                case "AttributeDefinition": return "ATTDEF";
                case "BlockTableRecord": return "BLOCK_RECORD";
                case "DBDictionary": return "DICTIONARY";
                default: return t.Name.ToUpperInvariant();
            }
        }
    }

    /// <summary>Overrule registration: overrules apply to objects of the class (and derived classes) while Overruling is on.</summary>
    public abstract class Overrule : RXObject
    {
        internal static readonly List<KeyValuePair<RXClass, Overrule>> Registered = new List<KeyValuePair<RXClass, Overrule>>();
        private static RXClass ClassOf(RXObject targetClass) =>
            targetClass as RXClass ?? throw new Exception(ErrorStatus.InvalidInput, "An overrule needs a runtime class");
        public static bool Overruling { internal get; set; }
        public static void AddOverrule(RXObject targetClass, Overrule overrule, bool addAtLast)
        {
            var entry = new KeyValuePair<RXClass, Overrule>(ClassOf(targetClass), overrule);
            if (addAtLast) Registered.Add(entry); else Registered.Insert(0, entry);
        }

        internal static IEnumerable<T> For<T>(RXObject subject) where T : Overrule
        {
            if (!Overruling) yield break;
            foreach (var e in Registered.ToArray())
                if (e.Value is T t && subject.GetRXClass().IsDerivedFrom(e.Key)) yield return t;
        }
    }
}
