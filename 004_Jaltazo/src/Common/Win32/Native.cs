using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Jaltazo.Common.Win32
{
    /// <summary>
    /// Loading of native modules. On Windows the calls go to kernel32; elsewhere they go to the
    /// system's dynamic loader (dlopen, dlsym, dlclose), so the same callers work there. A zero
    /// handle or an empty path gives zero.
    /// </summary>
    public static class Native
    {
        const int RTLD_LAZY = 0x001;
        const int RTLD_NOLOAD = 0x004;

        static bool IsWindows => Path.DirectorySeparatorChar == '\\';

        [DllImport("kernel32", EntryPoint = "LoadLibraryW", CharSet = CharSet.Unicode, SetLastError = true)]
        static extern IntPtr Win32LoadLibrary(string lpFileName);

        [DllImport("kernel32", EntryPoint = "GetProcAddress", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
        static extern IntPtr Win32GetProcAddress(IntPtr hModule, string procName);

        [DllImport("kernel32", EntryPoint = "FreeLibrary", SetLastError = true)]
        static extern bool Win32FreeLibrary(IntPtr hModule);

        [DllImport("kernel32", EntryPoint = "GetModuleHandleW", CharSet = CharSet.Unicode, SetLastError = true)]
        static extern IntPtr Win32GetModuleHandle(string lpModuleName);

        [DllImport("libdl.so.2", EntryPoint = "dlopen")]
        static extern IntPtr dlopen(string fileName, int flags);

        [DllImport("libdl.so.2", EntryPoint = "dlsym")]
        static extern IntPtr dlsym(IntPtr handle, string symbol);

        [DllImport("libdl.so.2", EntryPoint = "dlclose")]
        static extern int dlclose(IntPtr handle);

        /// <summary>
        /// Windows paths are read with their backslashes turned into slashes. As on Windows, a bare
        /// file name is looked for in the application's folder, then in the current folder, and
        /// then where the system looks for libraries.
        /// </summary>
        public static IntPtr LoadLibrary(string path)
        {
            if (string.IsNullOrEmpty(path))
                return IntPtr.Zero;
            if (IsWindows)
                return Win32LoadLibrary(path);
            path = path.Replace('\\', '/');
            if (path.IndexOf('/') == -1)
            {
                foreach (string folder in new[] { AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory })
                {
                    string candidate = Path.Combine(folder, path);
                    if (File.Exists(candidate))
                        return dlopen(candidate, RTLD_LAZY);
                }
            }
            return dlopen(path, RTLD_LAZY);
        }

        public static IntPtr GetProcAddress(IntPtr module, string name)
        {
            if (module == IntPtr.Zero || string.IsNullOrEmpty(name))
                return IntPtr.Zero;
            if (IsWindows)
                return Win32GetProcAddress(module, name);
            return dlsym(module, name);
        }

        public static bool FreeLibrary(IntPtr module)
        {
            if (module == IntPtr.Zero)
                return false;
            if (IsWindows)
                return Win32FreeLibrary(module);
            return dlclose(module) == 0;
        }

        /// <summary>
        /// The handle of a module already loaded in this process, or zero; nothing is loaded. As on
        /// Windows, a bare file name matches a loaded module of that name in any folder, and the
        /// module's reference count is left as it was.
        /// </summary>
        public static IntPtr GetModuleHandle(string path)
        {
            if (string.IsNullOrEmpty(path))
                return IntPtr.Zero;
            if (IsWindows)
                return Win32GetModuleHandle(path);
            path = path.Replace('\\', '/');
            IntPtr handle = dlopen(path, RTLD_LAZY | RTLD_NOLOAD);
            if (handle == IntPtr.Zero && path.IndexOf('/') == -1)
            {
                string loaded = FindLoadedModule(path);
                if (loaded != null)
                    handle = dlopen(loaded, RTLD_LAZY | RTLD_NOLOAD);
            }
            // The no-load open counted one more reference; the module stays loaded by its owner.
            if (handle != IntPtr.Zero)
                dlclose(handle);
            return handle;
        }

        /// <summary>
        /// The full path of a mapped file whose name is fileName, from the process's memory map.
        /// </summary>
        static string FindLoadedModule(string fileName)
        {
            try
            {
                foreach (string line in File.ReadAllLines("/proc/self/maps"))
                {
                    int slash = line.IndexOf('/');
                    if (slash == -1)
                        continue;
                    string mapped = line.Substring(slash);
                    if (Path.GetFileName(mapped) == fileName)
                        return mapped;
                }
            }
            catch (IOException)
            {
            }
            catch (UnauthorizedAccessException)
            {
            }
            return null;
        }
    }
}
