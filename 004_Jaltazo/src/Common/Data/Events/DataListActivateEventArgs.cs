/*
 * Event arguments carrying row, ID and activation flags for a handler.
 */
using System;

namespace Jaltazo.Common.Data.Events
{
  public class DataListActivateEventArgs: EventArgs
  {
    public DataListActivateEventArgs()
    {
      ForBrowser = false;
      // ID starts at -1 rather than 0, while Row and Activate keep their defaults.
      ID = -1;
    }

    public bool ForBrowser { get; set; }
    public bool Activate { get; set; }
    public int Row { get; set; }
    public int ID { get; set; }
  }
}
