/*
 * Names which point set to use, from decimated points (0) through preview points to all points
 * (2), with Description attributes holding the display text.
 */
using System.ComponentModel;

namespace Jaltazo
{
    namespace Common
    {
        namespace Enumerations
        {
            public enum DataSourceType
            {
                [Description("Decimated Points")]
                Decimated = 0,
                [Description("Preview Points")]
                AllDecimated,
                [Description("All Points")]
                Alive,
            }
        }
    }
}
