/*
 * Holds process-wide state for the sun-path tool: one palette set with its single SunpathControl,
 * and a map from each open drawing to its PerDocData. Documents enter the map through
 * RegisterDocument or lazily through GetDocData, and both hook the document's handlers when the
 * entry is added. UnRegisterDocument unhooks them before dropping the entry. The palette is built
 * on the first ShowSunpathPalette call and afterwards only shown or hidden, and
 * UpdateSunpathPaletteWithActiveDocData points that one control at the active drawing's Sunpath
 * object.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Gssoft.Gscad.Windows;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.Runtime;
using Gssoft.Gscad.ApplicationServices.Core;


namespace Sunpath
{
    internal class CommonData
    {
        internal static bool SunpathPaletteWasVisible = false;
        internal static SunpathControl SunpathPalette;
        internal static PaletteSet SunpathPaletteSet;
        /// <summary>
        /// Within this class an entry is added only together with AddDocumentHandlers and removed
        /// only after RemoveDocumentHandlers, so the map also records which documents have handlers
        /// attached.
        /// </summary>
        internal static Dictionary<Gssoft.Gscad.ApplicationServices.Document, PerDocData> docMapping = new Dictionary<Gssoft.Gscad.ApplicationServices.Document, PerDocData>();

        internal static bool isRegistered(Gssoft.Gscad.ApplicationServices.Document doc)
        {
            return docMapping.ContainsKey(doc);
        }

        internal static void RegisterDocument(Gssoft.Gscad.ApplicationServices.Document doc)
        {
            if (doc == null)
            {
                return;
            }

            // The ContainsKey check turns repeated registration into a no-op, so handlers are
            // attached once per document.
            if (!docMapping.ContainsKey(doc))
            {
                PerDocData pdd = new PerDocData(doc);
                docMapping.Add(doc, pdd);
                pdd.AddDocumentHandlers(doc);
            }
        }

        internal static void UnRegisterDocument(Gssoft.Gscad.ApplicationServices.Document doc)
        {
            if (doc == null)
            {
                return;
            }

            if (docMapping.ContainsKey(doc))
            {
                docMapping[doc].RemoveDocumentHandlers(doc);
                docMapping.Remove(doc);
            }
        }

        /// <summary>
        /// For a non-null document this never returns null: an unknown document is registered on
        /// the spot, handlers included, just as RegisterDocument would do.
        /// </summary>
        internal static PerDocData GetDocData(Gssoft.Gscad.ApplicationServices.Document doc)
        {
            if (doc == null)
                return null;

            PerDocData pdd = null;
            if (docMapping.ContainsKey(doc))
            {
                pdd = docMapping[doc];
            }
            else
            {
                pdd = new PerDocData(doc);
                docMapping.Add(doc, pdd);
                pdd.AddDocumentHandlers(doc);
            }
            return pdd;
        }

        /// <summary>
        /// The first call builds the set, which makes it visible, and publishes the control through
        /// Sunpath.Control; later calls only make the existing set visible again.
        /// </summary>
        internal static void ShowSunpathPalette(Sunpath environment){
            if (SunpathPaletteSet == null)
            {
                CreateCommonSunpathPaletteSet(environment);
                Sunpath.Control = SunpathPalette; 
            }
            else
                SunpathPaletteSet.Visible = true;                       
        }

        private static void CreateCommonSunpathPaletteSet(Sunpath environment)
        {
            if (SunpathPaletteSet != null)
                return;

            Guid rsGUID = new Guid("E564F38B-CE30-4DEC-9B4F-AAF738077085");
            PaletteSet pset = new PaletteSet("SunpathPalette","",rsGUID);
            pset.Name = "Nasłonecznienie / Przesłanianie / Zacienianie";

            SunpathControl sunpath = new SunpathControl();
            Size sz = sunpath.Size;
            sunpath.AutoScroll = true;
            sunpath.HorizontalScroll.Enabled = false;
            pset.Text = "Nasłonecznienie / Przesłanianie / Zacienianie";
            pset.Add("SunpathControlV2", sunpath);
            // The minimum width is the control's designed width, read before the control is added;
            // height stays unconstrained and vertical AutoScroll absorbs overflow.
            pset.MinimumSize = new Size(sz.Width, 0);
            pset.Visible = true;
            SunpathPalette = sunpath;
            SunpathPaletteSet = pset;
        }

        internal static void UpdateSunpathPaletteWithActiveDocData()
        {
            Gssoft.Gscad.ApplicationServices.Document doc = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            // Does nothing when no drawing is active, the palette does not exist yet, or the
            // active drawing is not in the map; unlike GetDocData it never registers the drawing.
            if (doc != null && SunpathPalette!=null && docMapping.ContainsKey(doc))
            {
                Sunpath env = docMapping[doc].Sunpath;
                CommonData.SunpathPalette.environment = env;
                env.UpdateSunpathCtrl();
            }
        }

        internal static void HideSunpathPalette()
        {
            if (SunpathPaletteSet != null)
            {
                SunpathPaletteSet.Visible = false;
            }
        }
    }
}
