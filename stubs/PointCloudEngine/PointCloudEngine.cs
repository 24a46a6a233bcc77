// Plain stand-in for the point-cloud engine's managed interface (PointCloudEngine): the project
// object with its folder, the project preparer, and the structures the library passes around.
using System;
using System.IO;

namespace PointCloudEngine
{
    /// <summary>One class of points handed to an export: its class number and name.</summary>
    public struct EXPORT_CLASS
    {
        public int cls;
        public string name;
    }

    /// <summary>Settings of an open project; the library reads the intensity range.</summary>
    public struct PROJECT_SETTINGS
    {
        public double intensityMin;
        public double intensityMax;
    }

    /// <summary>The open point-cloud project. Its files lie in ProjectFolder (a setting; by default
    /// a "Jaltazo" folder under the user's temporary folder).</summary>
    public class PointCloudProjectClass
    {
        public const string GridSkeletFileName = "grid.pcg";

        public string ProjectFolder { get; set; } = Path.Combine(Path.GetTempPath(), "Jaltazo");

        /// <summary>The project's grid skeleton file; other project files sit beside it.</summary>
        public string GetGridSkeletPCGFile()
        {
            return Path.Combine(ProjectFolder, GridSkeletFileName);
        }
    }

    /// <summary>Prepares a project's data; the library only creates it.</summary>
    public class ProjectPreparerClass
    {
    }
}
