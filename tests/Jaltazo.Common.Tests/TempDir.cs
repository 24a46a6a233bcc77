using System;
using System.IO;

// The controls are WinForms, which Mono doesn't let several threads build at once: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace Jaltazo.Common.Tests
{
    /// <summary>A fresh folder under the temporary folder, deleted at the end of a test.</summary>
    sealed class TempDir : IDisposable
    {
        public string Path { get; } = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "jaltazo-tests-" + Guid.NewGuid().ToString("N"));

        public TempDir() { Directory.CreateDirectory(Path); }

        public string File(string name) => System.IO.Path.Combine(Path, name);

        public void Dispose() { try { Directory.Delete(Path, true); } catch (IOException) { } }
    }
}
