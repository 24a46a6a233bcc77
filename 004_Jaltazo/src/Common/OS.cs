/*
 * Checks whether any process with the given name, without the .exe extension, is running. With
 * kill set, it ends every match and returns false.
 */
using System.Diagnostics;

namespace Jaltazo.Common
{
    public static class OS
    {
        public static bool IsProcessRunning(string name, bool kill = false)
        {       
            Process[] processes = Process.GetProcessesByName(name);

            if (kill)
            {
                foreach (Process p in processes)
                    p.Kill();
                return false;
            }
            return processes.Length >= 1;
        }
    }
}
