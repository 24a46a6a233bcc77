/*
 * Checks the managed wrapper over the native core library and the Win32 loader calls that wrap
 * LoadLibrary, GetModuleHandle, GetProcAddress and FreeLibrary. JaltazoNative.Instance is one
 * shared instance. SpawnInstance gives a disposable second instance, and its settings must not
 * reach the shared one. The loader calls are checked on real, empty and missing input.
 * Localization is checked for its fallback when its library is absent.
 */
using System;
using System.IO;
using Jaltazo.Common.Win32;
using Xunit;

namespace Jaltazo.Common.Tests
{
    /// <summary>
    /// The native layer over the stand-in core, which the build copies next to the tests.
    /// </summary>
    public class NativeTests
    {
        /// <summary>
        /// The core library is looked for in the folder the tests run from.
        /// </summary>
        static string CoreFile => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Jaltazo.Core.dll");

        [Fact]
        public void CoreComesUpAvailableWithoutTheLicensingModule()
        {
            Assert.True(JaltazoNative.Instance.IsAPIAvailable);
            Assert.Equal(1, JaltazoNative.Instance.IsAvailable);
        }

        [Fact]
        public void SpawnedInstanceWorksOnItsOwnCopyOfTheCore()
        {
            // The shared instance is set to 3 first, so the later check shows the spawn's 7 never
            // reached it.
            JaltazoNative.Instance.SetPointSize(3);
            using (var spawn = JaltazoNative.SpawnInstance())
            {
                Assert.True(spawn.IsAPIAvailable);
                spawn.SetPointSize(7);
                Assert.Equal(7, spawn.PointSize());
                Assert.Equal(3, JaltazoNative.Instance.PointSize());
            }
        }

        [Fact]
        public void ModuleHandleIsFoundOnlyWhileTheModuleIsLoaded()
        {
            using (var dir = new TempDir())
            {
                // A copy with a unique name ensures that no earlier load of the same file already
                // holds a handle.
                string copy = dir.File("Jaltazo.Core.Probe" + Guid.NewGuid().ToString("N") + ".dll");
                File.Copy(CoreFile, copy);

                // GetModuleHandle finds only loaded modules. It gives zero before LoadLibrary and
                // after FreeLibrary, and while the module is loaded it matches by full path or by
                // file name alone.
                Assert.Equal(IntPtr.Zero, Native.GetModuleHandle(copy));
                IntPtr module = Native.LoadLibrary(copy);
                Assert.NotEqual(IntPtr.Zero, module);
                Assert.Equal(module, Native.GetModuleHandle(copy));
                Assert.Equal(module, Native.GetModuleHandle(Path.GetFileName(copy)));
                // IsA is an export of the core, and an unknown name gives zero.
                Assert.NotEqual(IntPtr.Zero, Native.GetProcAddress(module, "IsA"));
                Assert.Equal(IntPtr.Zero, Native.GetProcAddress(module, "NoSuchExport"));

                // The copy was loaded once, so one FreeLibrary call unloads it.
                Assert.True(Native.FreeLibrary(module));
                Assert.Equal(IntPtr.Zero, Native.GetModuleHandle(copy));
            }
        }

        [Fact]
        public void ZeroHandlesEmptyAndMissingPathsGiveZero()
        {
            // Empty and missing paths and a zero module give zero or false instead of throwing.
            Assert.Equal(IntPtr.Zero, Native.LoadLibrary(""));
            Assert.Equal(IntPtr.Zero, Native.LoadLibrary(Path.Combine(Path.GetTempPath(), "missing", "Jaltazo.Core.dll")));
            Assert.Equal(IntPtr.Zero, Native.GetProcAddress(IntPtr.Zero, "IsA"));
            Assert.Equal(IntPtr.Zero, Native.GetModuleHandle(""));
            Assert.False(Native.FreeLibrary(IntPtr.Zero));
        }

        [Fact]
        public void LocalizationWithoutItsLibraryGivesEmptyStrings()
        {
            // GetStringI is null without the library, and GetString then returns an empty string
            // for any id.
            Assert.Null(Localization.Instance.GetStringI);
            Assert.Equal("", Localization.Instance.GetString(1063));
        }
    }
}
