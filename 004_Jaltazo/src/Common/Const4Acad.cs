/*
 * Process-wide shared state for the point cloud workflow. The static constructor sets the export
 * type to LAS and creates one project object and one preparer object, which every caller then
 * reads and replaces through the public fields.
 */
using PointCloudEngine;

namespace Jaltazo.Common
{
    public static class Const4Acad
    {
        public enum ExportType { LAS = 0, ASCII };

        #region Public fields

        public static ExportType ExportingType;
        public static PointCloudProjectClass Project;
        public static ProjectPreparerClass Preparer;

        #endregion

        #region Constructor

        static Const4Acad()
        {
            ExportingType = ExportType.LAS;
            Project = new PointCloudProjectClass();
            Preparer = new ProjectPreparerClass();
        }

        #endregion
    }
}
