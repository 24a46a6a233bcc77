/*
 * Gives each derived type T one lazily created instance. Instance reads a field of a nested class,
 * and that class's static constructor builds T through reflection on first access by calling T's
 * non-public parameterless constructor.
 */
using System;
using System.Reflection;
using System.Globalization;

namespace Jaltazo.Common.Generics
{
    public abstract class SingletonBase<T> where T : class
    {
        public static T Instance { get { return SingletonFactory.Instance; } }

        public virtual void Dispose() { }
        #region SingletonNestedBase

        private class SingletonFactory
        {
            internal static readonly T Instance;

            static SingletonFactory()
            {
                Instance = GetInstance();
            }

            private SingletonFactory()
            {
            }

            /// <summary>
            /// Only NonPublic constructors are searched, so a derived type with only a public
            /// constructor fails here. That failure reaches callers of Instance wrapped in a
            /// TypeInitializationException.
            /// </summary>
            static T GetInstance()
            {
                Type type = typeof(T);
                try
                {
                    return (T)type.InvokeMember(type.Name,
                        BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.CreateInstance
                        , null, null, null, CultureInfo.InvariantCulture);
                }
                catch (MissingMethodException)
                {
                    throw;
                }
            }
        }

        #endregion
    }
}
