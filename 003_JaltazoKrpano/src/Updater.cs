/*
 * Static helpers for the pano package folder beside the entry assembly: one compares version
 * files, the other copies a directory tree.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using Jaltazo.Common.AliceVision;
using Jaltazo.Common.CityGML;
using Jaltazo.Common.Data;
using Jaltazo.Common.Geometry;
using Iera.UtilsManaged;
using static Jaltazo.Common.Data.DataGroupsCollection;
using Jaltazo.Common.Rendering;
using System.Drawing.Imaging;

namespace Jaltazo.Krpano
{
    internal static class Updater
    {
        public const string VersionFile = "version.txt";

        /// <summary>
        /// Recurses into each subdirectory before copying the current folder's files, creating
        /// target folders and overwriting existing files.
        /// </summary>
        public static void CopyFilesRecursively(DirectoryInfo source, DirectoryInfo target)
        {
            foreach (DirectoryInfo dir in source.GetDirectories())
                CopyFilesRecursively(dir, target.CreateSubdirectory(dir.Name));
            foreach (FileInfo file in source.GetFiles())
                file.CopyTo(Path.Combine(target.FullName, file.Name), true);
        }

        public static string PackageDir()
        {
            return Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "pano");
        }

        /// <summary>
        /// Both files are parsed by Version and compared numerically per component, so 1.10 is
        /// newer than 1.9; a missing or unparsable file throws.
        /// </summary>
        public static bool NewVersionExist(string versionFile)
        {
            var curVersion = new Version(File.ReadAllText(versionFile));
            var packVersion = new Version(File.ReadAllText(Path.Combine(PackageDir(), VersionFile)));
            return packVersion > curVersion;
        }
    }
}
