/*
 * Serves as the extension application the CAD host loads. On Initialize it prints its version,
 * sets helper settings, hooks document-collection events and restores colour settings. Each
 * document is registered with CommonData when created, or on activation if still unknown, and
 * unregistered just before it is destroyed. The palette is refreshed on every activation and
 * hidden when the document count reaches one. The file also holds a bordered, double-buffered
 * panel and PerDocData, which forwards one document's editor and database events to its lazily
 * created Sunpath.
 */
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.BoundaryRepresentation;
using Gssoft.Gscad.Colors;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.GraphicsInterface;
using Gssoft.Gscad.GraphicsSystem;
using Gssoft.Gscad.Internal;
using Gssoft.Gscad.Internal.GraphicsSystem;
using Gssoft.Gscad.Internal.Windows;
using Gssoft.Gscad.Interop;
using Gssoft.Gscad.Interop.Common;
using Gssoft.Gscad.LayerManager;
using Gssoft.Gscad.LayerManager.Extensions;
using Gssoft.Gscad.Runtime;
using Gssoft.Gscad.Windows.Data;
using Gssoft.Gscad.Windows;
using PL.Symeza;
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Runtime;
using System.Windows.Forms;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;
using DocumentCollection = Gssoft.Gscad.ApplicationServices.DocumentCollection;
using Exception = Gssoft.Gscad.Runtime.Exception;

[assembly: ExtensionApplication(typeof(Sunpath.MyPlugin))]

namespace Sunpath
{
    [Obfuscation(Exclude = false, Feature = "rename")]
    class MyPlugin : IExtensionApplication
    {
        /// <summary>
        /// Created in Initialize. CreateControl forces its window handle to exist on the thread
        /// that runs Initialize.
        /// </summary>
        public static Control syncCtrl;
        /// <summary>
        /// Initialize overwrites this with the current year, clamped to 2000–2050.
        /// </summary>
        public static int start_year = 2015;
        public const string PROGRAM_NAME = "Linijka Słońca";
        public MyPlugin()
        {
            // here it's too early to initialize access to GrxCAD application and documents
        }

        [Obfuscation(Exclude = false, Feature = "rename")]
        void IExtensionApplication.Initialize()
        {
            // Any exception in these steps skips the remaining ones and is only reported in a
            // message box.
            try
            {
                Editor ed = Application.DocumentManager.MdiActiveDocument.Editor;
                Version ver = Assembly.GetExecutingAssembly().GetName().Version;
                ed.WriteMessage("\n" + PROGRAM_NAME + " " + ver.ToString() + " starting...");

                InitializeUtilities();
                AddDocumentManagerHandlers();
                SPColors.RestoreColorSettings();
                // set up sync control
                syncCtrl = new Control();
                syncCtrl.CreateControl();
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        [Obfuscation(Exclude = false, Feature = "rename")]
        void IExtensionApplication.Terminate()
        {
        }

        private void InitializeUtilities()
        {
            // Sets the static settings the registry and XData helper classes read.
            RegistryHelpers.baseKey = @"Software\Obmelor\LS\";
            XDataHelpers.regAppName = "SUNPATH_BUILDING";
            MyPlugin.start_year = DateTime.Now.Year;
            // Keeps the year within bounds: a clock reading 2061 gives 2050, and 1999 gives 2000.
            if (MyPlugin.start_year < 2000)
            {
                MyPlugin.start_year = 2000;
            }
            else
            {
                if (MyPlugin.start_year > 2050)
                {
                    MyPlugin.start_year = 2050;
                }
            }
        }

        private void AddDocumentManagerHandlers()
        {
            DocumentCollection dm = Application.DocumentManager;
            dm.DocumentActivated += manager_DocumentActivated;
            dm.DocumentCreated += manager_DocumentCreated;
            dm.DocumentDestroyed += manager_DocumentDestroyed;
            dm.DocumentToBeDestroyed += manager_DocumentToBeDestroyed;
        }

        /// <summary>
        /// Detaches only when given the same method groups that AddDocumentManagerHandlers
        /// attached.
        /// </summary>
        private void RemoveDocumentManagerHandlers()
        {
            DocumentCollection dm = Application.DocumentManager;
            dm.DocumentActivated -= manager_DocumentActivated;
            dm.DocumentCreated -= manager_DocumentCreated;
            dm.DocumentDestroyed -= manager_DocumentDestroyed;
            dm.DocumentToBeDestroyed -= manager_DocumentToBeDestroyed;
        }

        private void manager_DocumentToBeDestroyed(Object sender, DocumentCollectionEventArgs e)
        {
            CommonData.UnRegisterDocument(e.Document);
        }

        /// <summary>
        /// When the collection reports one document, the palette's visibility is saved in
        /// SunpathPaletteWasVisible before the palette is hidden.
        /// </summary>
        private void manager_DocumentDestroyed(Object sender, DocumentDestroyedEventArgs e)
        {
            DocumentCollection dm = sender as DocumentCollection;
            if (dm.Count == 1)
            {
                if (CommonData.SunpathPaletteSet != null)
                {
                    CommonData.SunpathPaletteWasVisible = CommonData.SunpathPaletteSet.Visible;
                    if (CommonData.SunpathPaletteSet.Visible)
                    {
                        CommonData.HideSunpathPalette();
                    }
                }
            }
        }

        private void manager_DocumentCreated(Object sender, DocumentCollectionEventArgs e)
        {
            Document doc = e.Document;
            if (doc != null)
            {
                CommonData.RegisterDocument(doc);
            }
        }

        /// <summary>
        /// Registers documents that did not pass through DocumentCreated. The palette is refreshed
        /// on every activation, even when the event carries no document.
        /// </summary>
        private void manager_DocumentActivated(Object sender, DocumentCollectionEventArgs e)
        {
            Document doc = e.Document;
            if (doc != null)
            {
                if (!CommonData.isRegistered(doc))
                {
                    CommonData.RegisterDocument(doc);
                }
            }
            CommonData.UpdateSunpathPaletteWithActiveDocData();
        }
    }

    /// <summary>
    /// Makes the Windows Forms designer open this class as code instead of a design surface.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Code")]
    class PanelPlus : System.Windows.Forms.Panel
    {
        /// <summary>
        /// Border pen, disposed together with the panel.
        /// </summary>
        private Pen medGray = new System.Drawing.Pen(System.Drawing.Color.FromArgb(160, 160, 160));
        internal PanelPlus()
        {
            // UserPaint, AllPaintingInWmPaint and DoubleBuffer route all drawing through OnPaint
            // into an off-screen buffer, which avoids flicker. ResizeRedraw repaints the whole
            // panel on resize so the border follows the edges.
            this.SetStyle(ControlStyles.UserPaint
                    | ControlStyles.ResizeRedraw
                    | ControlStyles.AllPaintingInWmPaint
                    | ControlStyles.DoubleBuffer, true);
        }
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
        {
            // Paint the background color.
            using (SolidBrush b = new SolidBrush(this.BackColor))
            {
                e.Graphics.FillRectangle(b, this.ClientRectangle);
            }

            // Subtracts one because DrawRectangle covers width+1 by height+1 pixels. A 200x100
            // panel gets a border from (0,0) to (199,99).
            e.Graphics.DrawRectangle(medGray, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
        }

        protected override void Dispose(bool disposing)
        {
            medGray.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// Holds per-document state: the document name as an id for ToString, and a Sunpath created on
    /// first read of the Sunpath property.
    /// </summary>
    class PerDocData
    {
        private string id = "";
        private Document doc;
        private Sunpath sunpath;

        internal PerDocData(Document doc)
        {
            id = doc.Name;
            this.doc = doc;
        }
        public override string ToString()
        {
            return "dataid:" + id;
        }
        internal Sunpath Sunpath
        {
            get
            {
                if (sunpath == null)
                {
                    sunpath = new Sunpath();
                }
                return sunpath;
            }
            set
            {
                sunpath = value;
            }
        }

        /// <summary>
        /// Each handler forwards only once a Sunpath exists, so events never create one. Delegates
        /// compare by target and method, so RemoveDocumentHandlers detaches these only when given
        /// the same document.
        /// </summary>
        internal void AddDocumentHandlers(Document doc)
        {
            doc.ImpliedSelectionChanged += new EventHandler(doc_ImpliedSelectionChanged);
            doc.Database.ObjectModified += new ObjectEventHandler(Database_ObjectModified);
            doc.Database.ObjectAppended += new ObjectEventHandler(Database_ObjectAppended);
            doc.CommandEnded += new CommandEventHandler(doc_CommandEnded);
            doc.CommandWillStart += new CommandEventHandler(doc_CommandWillStart);
            doc.Database.BeginSave += new DatabaseIOEventHandler(Database_BeginSave);
        }

        internal void RemoveDocumentHandlers(Document doc)
        {
            doc.ImpliedSelectionChanged -= new EventHandler(doc_ImpliedSelectionChanged);
            doc.Database.ObjectModified -= new ObjectEventHandler(Database_ObjectModified);
            doc.Database.ObjectAppended -= new ObjectEventHandler(Database_ObjectAppended);
            doc.CommandEnded -= new CommandEventHandler(doc_CommandEnded);
            doc.CommandWillStart -= new CommandEventHandler(doc_CommandWillStart);
            doc.Database.BeginSave -= new DatabaseIOEventHandler(Database_BeginSave);
        }

        private void Database_BeginSave(object sender, DatabaseIOEventArgs e)
        {
            if (sunpath != null)
            {
                // Stores the environment into the database that raised the save, taken from
                // sender.
                sunpath.StoreEnvironmentToDatabase(sender as Database);
            }
        }

        private void doc_CommandWillStart(object sender, CommandEventArgs e)
        {
            if (sunpath != null)
            {
                sunpath.docCommandWillStart(e);
            }
        }
        private void doc_CommandEnded(object sender, CommandEventArgs e)
        {
            if (sunpath != null)
            {
                sunpath.docCommandEnded(e);
            }
        }

        private void Database_ObjectAppended(object sender, ObjectEventArgs e)
        {
            DBObject obj = e.DBObject;
            if (sunpath != null)
            {
                sunpath.dbObjectAppended(obj);
            }
        }

        private void doc_ImpliedSelectionChanged(object sender, EventArgs e)
        {
            if (sunpath != null)
            {
                sunpath.docSelectionChanged();
            }
        }

        private void Database_ObjectModified(object sender, ObjectEventArgs e)
        {
            if (sunpath != null)
            {
                sunpath.dbObjectModified(e);
            }
        }
    }
}
