/*
 * Writes timestamped diagnostic lines to the active drawing's command line and appends them to a
 * log file named after the assembly. It also measures the time between paired LogTimes calls with
 * the same key. Both methods share one Stopwatch, started lazily by whichever runs first. A timing
 * start stays in timesLog_ms until the matching second call removes it and appends the difference
 * to callsLog_ms.
 */
using PL.Symeza;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using Gssoft.Gscad.ApplicationServices.Core;

namespace Sunpath
{
    static class Logger
    {
        /// <summary>
        /// Start offsets per key, in milliseconds since the stopwatch started. A key is present
        /// only between the first and second call of a pair.
        /// </summary>
        private static Dictionary<string, long> timesLog_ms = new Dictionary<string, long>();
        private static Dictionary<string, List<long>> callsLog_ms = new Dictionary<string, List<long>>();
        private static Stopwatch stopwatch = null;

        /// <summary>
        /// Every exception, including file errors, is swallowed, so a logging failure never reaches
        /// the caller.
        /// </summary>
        internal static void Elog(string msg)
        {
            try
            {
                if (stopwatch == null)
                {
                    stopwatch = new Stopwatch();
                    stopwatch.Restart();
                }
                DateTime dtnow = DateTime.Now;
                msg = dtnow.ToString("HH:mm:ss") + "." + dtnow.Millisecond.ToString("000") + " " + msg;
                try
                {
                    // Throws when no document is active, and that case is ignored.
                    Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("\n" + msg);
                }
                catch (System.Exception)
                {
                }
                string rootFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Linijka Slonca");
                Directory.CreateDirectory(rootFolder); // to be sure path exists
                string assemblyPath = Assembly.GetExecutingAssembly().Location;
                FileStream fs = File.OpenWrite(Path.Combine(rootFolder, (Path.GetFileNameWithoutExtension(assemblyPath) + "_e.log")));
                // ASCII encoding writes non-ASCII characters, such as Polish letters, as '?' in
                // the file. The command line still gets the full text.
                byte[] data = System.Text.Encoding.ASCII.GetBytes(msg);
                // OpenWrite positions at the start of an existing file, so seeking to the end
                // makes each call append.
                fs.Seek(0, SeekOrigin.End);
                fs.Write(data, 0, data.Length);
                fs.WriteByte(0x0a);
                fs.Close();
            }
            catch
            {
            }
        }

        internal static void ClearLogs()
        {
            timesLog_ms.Clear();
            callsLog_ms.Clear();
        }

        /// <summary>
        /// Call once with a key to start timing and again with the same key to stop. For example, a
        /// start at 1200 ms and a stop at 1550 ms logs "Operation finished in: 350ms". The key
        /// itself is not written.
        /// </summary>
        internal static void LogTimes(string p, bool cancelled=false)
        {
            if (stopwatch == null)
            {
                stopwatch = new Stopwatch();
                stopwatch.Restart();
            }
            long messureTime;
            if (!timesLog_ms.ContainsKey(p))
            {
                messureTime = stopwatch.ElapsedMilliseconds;
                timesLog_ms.Add(p, messureTime);
            }
            else
            {
                long curtime = stopwatch.ElapsedMilliseconds;
                long prevtime = timesLog_ms[p];
                long difftime = curtime - prevtime;
                string status = cancelled ? "cancelled after: " : "finished in: ";
                Elog("Operation " + status + difftime.ToString() + "ms");
                timesLog_ms.Remove(p);
                if (!callsLog_ms.ContainsKey(p))
                {
                    callsLog_ms.Add(p, new List<long>());
                }
                callsLog_ms[p].Add(difftime);
            }
        }
    }
}
