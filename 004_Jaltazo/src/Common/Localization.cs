/*
 * Singleton that binds the native GetString export of Jaltazo.Localization.dll from the install
 * folder and returns its strings for the current Locale. If the library or the export cannot be
 * found, GetStringI stays null and GetString returns an empty string.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;

using Jaltazo.Common.Generics;
using Jaltazo.Common.Win32;

namespace Jaltazo.Common
{
    public class Localization : SingletonBase<Localization>
    {
        public delegate IntPtr GetStringDelegate(UInt32 id, Int32 loc);

        public int Locale { get; set; }

        public Delegate LoadFunction<T>(string functionName)
        {
            IntPtr Lib = Jaltazo.Common.Win32.Native.LoadLibrary(Path.Combine(Registry.GetInstallDir(), "Jaltazo.Localization.dll"));
            IntPtr funcPtr = Jaltazo.Common.Win32.Native.GetProcAddress(Lib, functionName);
            if (funcPtr == IntPtr.Zero)
                return null;
            Delegate Res = Marshal.GetDelegateForFunctionPointer(funcPtr, typeof(T));
            return Res;
        }

        public GetStringDelegate GetStringI;

        private Localization()
        {
            Locale = 1033;
            Delegate d = LoadFunction<GetStringDelegate>("GetString");
            if (d != null)
                GetStringI = (GetStringDelegate)d;
        }

        public String GetString(uint id)
        {
            if (GetStringI == null)
                return "";
            // The native function returns a pointer to a UTF-16 string, which is copied here into
            // a managed string.
            return Marshal.PtrToStringUni(GetStringI(id, Locale));
        }
    }
}
