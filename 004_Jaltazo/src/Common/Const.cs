/*
 * Holds the product names, the registry value names and the HKEY_LOCAL_MACHINE subkey paths that
 * the other helpers share. It also installs a one-time assembly resolver. After
 * ResolveEventHandler runs, a failed load of the Jaltazo.Common assembly is retried from the
 * install folder that Registry.GetInstallDir finds for the current host process. Each product key
 * is RegistryRoot followed by the matching product name string.
 */
using Jaltazo.Common.Properties;

using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using Microsoft.Win32;

namespace Jaltazo.Common
{
    public static class Const
    {
        #region Public constants

        public const string Product = "Jaltazo";
        public const string ProductIndexer = "Jaltazo Indexer";
        public const string ProductSketchUp = "Jaltazo for SketchUp";
        public const string ProductRevit = "Jaltazo for Revit";
        public const string ProductARES = "Jaltazo for ARES";
        public const string ProductFLUID = "Jaltazo for FLUID DESK BIM";
        public const string ProductDraftSight = "Jaltazo for DraftSight";
        public const string ProductCorel = "Jaltazo for Corel";
        public const string ProductACAD = "Jaltazo for AutoCAD";
        public const string ProductBrowser = "Jaltazo Browser";
        public const string Copyright = "Copyright © 2024 by Jaltazo. All rights reserved.";
        public const string VersionString = "Version";
        public const string PathString = "Path";
        public const string AgreementString = "Agreement";
        public const string AgreementTimeString = "AgreementTime";


        ///<summary>
        ///Handle load from sameFolder scenario
        ///</summary>
        public static void ResolveEventHandler()
        {
            // The flag keeps the handler from being attached twice, since a second += would add
            // LoadFromSameFolder to AssemblyResolve again.
            if (true == isEventHandlerResolved)
            {
                return;
            }
            isEventHandlerResolved = true;
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(LoadFromSameFolder);
        }

        ///<summary>
        ///Load from same folder scenario
        ///</summary>
        private static Assembly LoadFromSameFolder(object sender, ResolveEventArgs args)
        {
            // Full assembly names start with the simple name followed by a comma, as in
            // "Jaltazo.Common, Version=..., Culture=...". Matching the comma keeps longer names
            // such as Jaltazo.Common.Something out.
            if (!args.Name.StartsWith("Jaltazo.Common,"))
            {
                // This isn't an assembly we have any hope of resolving
                return null;
            }
            // The folder depends on the host process name. For an unrecognised host, GetInstallDir
            // returns an empty string and Path.Combine yields just the file name.
            string assemblyPath = Path.Combine(Registry.GetInstallDir(), "Jaltazo.Common.dll");
            return Assembly.LoadFrom(assemblyPath);
        }

        /// <summary>
        /// These paths are relative to HKEY_LOCAL_MACHINE, where Help and Registry read them. Each
        /// product subkey repeats its product name string exactly.
        /// </summary>
        static public string RegistryRoot = @"SOFTWARE\Jaltazo";
        static public string AcadKey = RegistryRoot + @"\Jaltazo for AutoCAD";
        static public string IndexerKey = RegistryRoot + @"\Jaltazo Indexer";
        static public string SketchupKey = RegistryRoot + @"\Jaltazo for SketchUp";
        static public string RevitKey = RegistryRoot + @"\Jaltazo for Revit";
        static public string ARESKey = RegistryRoot + @"\Jaltazo for ARES";
        static public string FLUIDKey = RegistryRoot + @"\Jaltazo for FLUID DESK BIM";
        static public string DraftSightKey = RegistryRoot + @"\Jaltazo for DraftSight";
        static public string CorelKey = RegistryRoot + @"\Jaltazo for Corel";
        static public string BrowserKey = RegistryRoot + @"\Jaltazo Browser";

        #endregion

        #region Private fields

        private static bool isEventHandlerResolved = false;

        #endregion
    }
}
