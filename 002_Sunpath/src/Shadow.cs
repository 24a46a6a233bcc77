using System.Collections.Generic;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Sunpath
{
    /// <summary>
    /// Developer checks of the shadow code, run by the commands AAA, AAA2, AAA3, AAAL and AAAS.
    /// </summary>
    internal class Shadow
    {
        /// <summary>
        /// AAA: the outline of one building's shadow at 12:00 of the chosen date.
        /// </summary>
        internal static void DrawNoonShadow()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            Sunpath environment = CommonData.GetDocData(doc).Sunpath;
            PromptEntityOptions peo = new PromptEntityOptions("\nWskaż budynek: ");
            peo.SetRejectMessage("\nTo nie jest polilinia.");
            peo.AddAllowedClass(typeof(Polyline), true);
            PromptEntityResult per = ed.GetEntity(peo);
            if (per.Status != PromptStatus.OK)
                return;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                List<Sunpath.Building> buildings = Sunpath.ReadBuildings(tr, new ObjectId[] { per.ObjectId });
                if (buildings.Count == 0)
                {
                    ed.WriteMessage("\nTo nie jest budynek.");
                    return;
                }
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                int count = environment.InsertShadowOutlines(tr, btr, buildings, 12.0, System.Drawing.Color.Red);
                tr.Commit();
                ed.WriteMessage("\nCień o 12:00: " + count);
            }
        }

        /// <summary>
        /// AAA2: unites the selected regions into one (RegionHelpers.CombineRegions).
        /// </summary>
        internal static void UniteRegions()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptSelectionResult res = ed.GetSelection();
            if (res.Status != PromptStatus.OK)
                return;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                List<Region> regions = new List<Region>();
                foreach (ObjectId id in res.Value.GetObjectIds())
                {
                    Region r = tr.GetObject(id, OpenMode.ForWrite) as Region;
                    if (r != null)
                        regions.Add(r);
                }
                Region united = RegionHelpers.CombineRegions(regions.ToArray());
                tr.Commit();
                ed.WriteMessage(united == null ? "\nNie wybrano regionów." : "\nRegion: " + united.Area);
            }
        }

        /// <summary>
        /// AAA3: the polylines of a selected region's outline (RegionHelpers.PolylinesFromRegion).
        /// </summary>
        internal static void DrawRegionOutline()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptEntityOptions peo = new PromptEntityOptions("\nWskaż region: ");
            peo.SetRejectMessage("\nTo nie jest region.");
            peo.AddAllowedClass(typeof(Region), true);
            PromptEntityResult per = ed.GetEntity(peo);
            if (per.Status != PromptStatus.OK)
                return;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                Region region = (Region)tr.GetObject(per.ObjectId, OpenMode.ForRead);
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite);
                int count = 0;
                foreach (DBObject obj in RegionHelpers.PolylinesFromRegion(region))
                {
                    btr.AppendEntity((Entity)obj);
                    tr.AddNewlyCreatedDBObject(obj, true);
                    count++;
                }
                tr.Commit();
                ed.WriteMessage("\nPolilinie: " + count);
            }
        }

        /// <summary>
        /// AAAL: loads the colour sets from the registry.
        /// </summary>
        internal static void LoadColorSets()
        {
            SPColors.RestoreColorSettings();
            SPColors.Recalculate();
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(
                "\nKolory: mapa " + (SPColors.ColorSet)SPColors.MapColorSet + ", kontury " + (SPColors.ColorSet)SPColors.ContourColorSet);
        }

        /// <summary>
        /// AAAS: keeps the colour sets in the registry.
        /// </summary>
        internal static void StoreColorSets()
        {
            SPColors.StoreColorSettings();
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(
                "\nZapisano kolory: mapa " + (SPColors.ColorSet)SPColors.MapColorSet + ", kontury " + (SPColors.ColorSet)SPColors.ContourColorSet);
        }
    }
}
