/*
 * Shared directory names, file names, image sizes and geometry values for the panorama build; Cube
 * uses Size as the side of each full face image and of its distance grid.
 */
using System.IO;

namespace Jaltazo.Krpano
{
    public static class Const
    {
        public const string KrpanoArchive = "pano.zip";
        public const string KrpanoDirectory = "pano";
        public const string PanoPrefix = "pano_";
        public const string KrpanoTour = "tour";
        public const string PanosDirectory = "panos";
        public const string GroupsDirectory = "xml";
        public const string SchemaFile = "schema.png";
        public const string FullSchemaFile = "schemaFull.png";
        public const int Size = 1024;
        public const int ThumbSize = 256;
        public const string PositionFileName = "pos";
        public const string ThumbFileName = "thumb.jpg";
        public const string PreviewFileName = "preview.jpg";
        public const double TRANSITION_H_ANGLE = 22.5;
        public const double TRANSITION_HEIGHT = 1.35;
        /// <summary>
        /// A static field rather than a const because Path.Combine runs at type initialization; on
        /// Windows this gives pano\bin\panotools.exe.
        /// </summary>
        public static string KrpanoTools = Path.Combine(KrpanoDirectory, "bin\\panotools.exe");
    }
}
