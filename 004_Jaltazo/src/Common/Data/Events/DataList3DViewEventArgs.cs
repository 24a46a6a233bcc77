/*
 * Event arguments that carry one FileEntry to a handler.
 */
using System;

namespace Jaltazo.Common.Data.Events
{
  public class DataList3DViewEventArgs: EventArgs
  {
    public FileEntry FileEntry { get; set; }
  }
}
