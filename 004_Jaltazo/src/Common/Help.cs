/*
 * Reads the online help base addresses for the AutoCAD and Indexer products from their
 * HKEY_LOCAL_MACHINE keys, once, in the static constructor. Registry.GetValue gives null when the
 * key is missing and "" when only the value is missing. Double backslashes in the AutoCAD address
 * become forward slashes.
 */
using Microsoft.Win32;

namespace Jaltazo.Common
{
    public static class Help
    {
        public static string baseUrlAcad;
        public static string baseUrlIndexer;

        static Help()
        {
            baseUrlAcad = (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.AcadKey, "OnlineHelp", "");
            if (baseUrlAcad != null)
                baseUrlAcad = baseUrlAcad.Replace(@"\\", @"/");
            baseUrlIndexer = (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.IndexerKey, "OnlineHelp", "");
        }
    }
}
