/*
 * Defines the argument classes and delegates for class activation, update, export and 3D-view
 * notifications. Each delegate receives only its argument object and has no sender parameter, so
 * any source information must travel inside the arguments.
 */
using System;

namespace Jaltazo
{
    namespace Common
    {
        namespace Events
        {
            public class ClassActivateEventArgs : EventArgs
            {
                public ClassActivateEventArgs()
                {
                    ForBrowser = false;
                    // ID defaults to -1 rather than 0, while Activate and Row keep the language
                    // defaults of false and 0.
                    ID = -1;
                }
                public bool ForBrowser { get; set; }
                public bool Activate { get; set; }
                public int Row { get; set; }
                public int ID { get; set; }
            }
            public class ClassUpdatedEventArgs : EventArgs
            {

                /// <summary>
                /// These three flags tell handlers which aspects of a class changed; all of them
                /// start false.
                /// </summary>
                public bool VisibleChange { get; set; }
                public bool BBChange { get; set; }
                public bool ColorChange { get; set; }

                public ClassUpdatedEventArgs()
                {

                }
            }

            public class ClassExportEventArgs : EventArgs
            {
                public Const4Acad.ExportType ExportType { get; set; }

                public ClassExportEventArgs()
                {

                }
            }
            public class Class3DViewEventArgs : EventArgs
            {
                /// <summary>
                /// Carries the entry whose 3D view is requested; it stays null until a caller sets
                /// it.
                /// </summary>
                public Jaltazo.Common.Data.FileEntry FileEntry
                {
                    get;
                    set;
                }

                public Class3DViewEventArgs()
                {

                }
            }
            public delegate void Class3DViewEvent(Class3DViewEventArgs e);
            public delegate void ClassActivateEvent(ClassActivateEventArgs e);
            public delegate void ClassExportEvent(ClassExportEventArgs e);
        }
    }
}
