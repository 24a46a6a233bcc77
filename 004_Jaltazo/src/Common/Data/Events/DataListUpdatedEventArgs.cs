/*
 * Event arguments holding two flags, VisibleChange and BBChange, both default false.
 */
using System;

namespace Jaltazo.Common.Data.Events
{
  public class DataListUpdatedEventArgs: EventArgs
  {
    public bool VisibleChange { get; set; }
    public bool BBChange { get; set; }
  }
}
