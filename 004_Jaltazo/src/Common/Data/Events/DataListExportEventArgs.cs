/*
 * Event arguments that carry one Const4Acad export type to handlers.
 */
using System;

namespace Jaltazo.Common.Data.Events
{
  public class DataListExportEventArgs: EventArgs
  {
    public Const4Acad.ExportType ExportType { get; set; }
  }
}
