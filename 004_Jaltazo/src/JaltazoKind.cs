/*
 * Identifies the product variants, numbered from Acad at 0 to TrinityLocal at 11; Helpers passes
 * Browser to look up its install directory.
 */
namespace Jaltazo
{
    namespace Common
    {
        namespace Enumerations
        {
            public enum JaltazoKind
            {
                Acad = 0,
                Indexer,
                Sketchup,
                ARES,
                FLUID,
                Revit,
                DraftSight,
                Corel,
                Common,
                Browser,
                GstarCAD,
                TrinityLocal
            }
        }
    }
}
