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
        Transparent = 1,
        UsePickSet = 2,
        Redraw = 4,
        NoPerspective = 8,
        NoMultiple = 16,
        NoTileMode = 32,
        NoPaperSpace = 64,
        NoOem = 256,
        Undefined = 512,
        InProgress = 1024,
        Defun = 2048,
        NoNewStack = 65536,
        NoInternalLock = 131072,
        DocReadLock = 524288,
        DocExclusiveLock = 1048576,
        Session = 2097152,
        Interruptible = 4194304,
        NoHistory = 8388608,
        NoUndoMarker = 16777216,
        NoBlockEditor = 33554432,
    }

    /// <summary>Marks a method as a command; the host runs it when its global name is typed.</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) : this(null, globalName, null, CommandFlags.Modal) { }
        public CommandMethodAttribute(string globalName, CommandFlags flags) : this(null, globalName, null, flags) { }
        public CommandMethodAttribute(string groupName, string globalName, CommandFlags flags) : this(groupName, globalName, null, flags) { }
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags)
        {
            GroupName = groupName;
            GlobalName = globalName;
            LocalizedNameId = localizedNameId;
            Flags = flags;
        }
        public string GroupName { get; }
        public string GlobalName { get; }
        public string LocalizedNameId { get; }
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
        NotImplementedYet = 3,
        InvalidInput = 5,
        NullObjectId = 6,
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
        InvalidResBuf = 156,
        FileNotFound = 202,
        WasNotifying = 400,
        NotAllowedForThisProxy = 411,
        DegenerateGeometry = 135,
        InvalidIndex = 7,
        UserBreak = 3055,
    }

    public class Exception : System.Exception
    {
        public Exception() : this(ErrorStatus.Ok) { }
        public Exception(ErrorStatus status) : base(status.ToString()) { ErrorStatus = status; }
        public Exception(ErrorStatus status, string message) : base(message) { ErrorStatus = status; }
        public ErrorStatus ErrorStatus { get; }
    }

    /// <summary>Base of every wrapped host object.</summary>
    public abstract class DisposableWrapper : IDisposable
    {
        private bool disposed;
        /// <summary>True once the wrapped object is gone (disposed and not held by a database).</summary>
        public bool IsNull => disposed;
        public bool IsDisposed => disposed;
        public IntPtr UnmanagedObject => disposed ? IntPtr.Zero : new IntPtr(1);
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
        public virtual RXClass GetRXClass() => GetClass(GetType());
    }

    public class RXClass : RXObject
    {
        internal RXClass(Type type) { Type = type; }
        internal Type Type { get; }
        public string Name => "Gc" + Type.Name;
        public string DxfName => DxfNames.Of(Type);
        public RXClass MyParent => Type.BaseType == null || Type.BaseType == typeof(object) ? null : GetClass(Type.BaseType);
        public bool IsDerivedFrom(RXClass other) => other.Type.IsAssignableFrom(Type);
        public override string ToString() => Name;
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
        public static bool Overruling { get; set; }
        public static void AddOverrule(RXObject targetClass, Overrule overrule, bool addAtLast)
        {
            var entry = new KeyValuePair<RXClass, Overrule>(ClassOf(targetClass), overrule);
            if (addAtLast) Registered.Add(entry); else Registered.Insert(0, entry);
        }
        public static void RemoveOverrule(RXObject targetClass, Overrule overrule)
        {
            Registered.RemoveAll(e => e.Key == targetClass && e.Value == overrule);
        }
        public static bool HasOverrule(RXObject overruledSubject, RXClass overruleClass)
        {
            foreach (var e in Registered)
                if (overruledSubject.GetRXClass().IsDerivedFrom(e.Key) && overruleClass.Type.IsInstanceOfType(e.Value)) return true;
            return false;
        }
        internal static IEnumerable<T> For<T>(RXObject subject) where T : Overrule
        {
            if (!Overruling) yield break;
            foreach (var e in Registered.ToArray())
                if (e.Value is T t && subject.GetRXClass().IsDerivedFrom(e.Key)) yield return t;
        }
    }
}
