/*
 * Holds a command until a requested number of megabytes can be reserved. Between attempts it
 * forces garbage collections, and after each failed round it prompts the user for a new amount.
 */
using PL.Symeza;
using System;
using System.Runtime;
using System.Threading;
using System.Windows.Forms;

namespace Sunpath
{
    class Memory
    {
        /// <summary>
        /// MemoryFailPoint throws InsufficientMemoryException when it predicts the requested
        /// megabytes will not fit. Only that exception is turned into false.
        /// </summary>
        private static bool CanGetMemory(int megabytes, int i)
        {
            try
            {
                new MemoryFailPoint(megabytes);
                return true;
            }
            catch (InsufficientMemoryException)
            {
                return false;
            }
        }

        /// <summary>
        /// The first round makes maxLoopCount attempts and later rounds make five. The outer loop
        /// ends only when a check passes or when the prompt call throws.
        /// </summary>
        internal static void TestMemory(int memUsageInMB, int maxLoopCount)
        {
            int memUsage = memUsageInMB;
            int maxloop = maxLoopCount;
            while (true)
            {
                bool passed = false;
                for (int i = 0; i < maxloop; i++)
                {
                    if (CanGetMemory(memUsage, i))
                    {
                        Thread.Sleep(10);
                        passed = true;
                        break;
                    }
                    else
                    {
                        // Runs a blocking full collection, waits for finalizers, then collects
                        // again to reclaim the finalized objects. Messages are pumped around the
                        // one-second wait so the UI keeps responding.
                        Application.DoEvents();
                        GC.GetTotalMemory(false);
                        GC.CollectionCount(0);
                        GC.Collect(2);
                        GC.WaitForPendingFinalizers();
                        GC.Collect(2);
                        Application.DoEvents();
                        Thread.Sleep(1000);
                        GC.GetTotalMemory(true);
                        GC.CollectionCount(0);
                        Application.DoEvents();
                    }
                }
                if (passed)
                {
                    break;
                }
                Logger.Elog("Insufficient Memory !!!");

                // The value entered becomes the amount tested in the next round.
                memUsage = AcadPrompts.GetIntegerValue(
                            "\nClose other programs and try to recover memory by pressing Enter" +
                              "\nor press Esc to cancel command" +
                                 "\nEnter amount of memory (in megabytes) to check for: ",
                                   memUsage);
                maxloop = 5;
            }
        }
    }
}
