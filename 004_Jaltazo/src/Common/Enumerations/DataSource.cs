/*
 * Three point sources, each labelled by a Description attribute; Decimated has value zero.
 */
using System.ComponentModel;

namespace Jaltazo.Common.Enumerations
{
  public enum DataSource
  {
    [Description("Decimated Points")]
    Decimated,
    [Description("Preview Points")]
    AllDecimated,
    [Description("All Points")]
    Alive,
    
  }
}
