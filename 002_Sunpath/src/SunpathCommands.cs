using Gssoft.Gscad.Runtime;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.Geometry;
using System;
using System.Reflection;
using System.Diagnostics;
using Gssoft.Gscad.ApplicationServices.Core;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Sunpath
{
    /// <summary>
    /// Main entry point. Commands are defined here.
    /// </summary>
    [Obfuscation(Exclude = false, Feature = "rename", ApplyToMembers = false)]
    public class SunpathCommands
    {
        /// <summary>
        /// Bound once per command-class instance to the data of the document that was active when
        /// it was created.
        /// </summary>
        Sunpath environment;

        /// <summary>
        /// Default constructor. 
        /// </summary>
        public SunpathCommands()
        {
            SetEnvironmentForCurrentDocument();
        }

        void SetEnvironmentForCurrentDocument()
        {
            // Per-document state lets each open drawing keep its own Sunpath location and
            // settings.
            PerDocData docData = CommonData.GetDocData(Application.DocumentManager.MdiActiveDocument);
            this.environment = docData.Sunpath;
        }


        /// <summary>
        /// Command to start Sunpath - creates the common GUI palette. Short version of command is LSSP.
        /// </summary>
        [CommandMethod("LSGroup", "LSShowPalette", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSSP", CommandFlags.Modal)]
        [Obfuscation(Exclude = false, Feature = "rename")]
        public void ShowPalette()
        {
            // Custom locations are reloaded before the palette is shown so its location list is
            // current.
            Sunpath.RestoreCustomLocations();
            CommonData.ShowSunpathPalette(environment);
            // Fills the palette from the active drawing, which may differ from the one the palette
            // last showed.
            CommonData.UpdateSunpathPaletteWithActiveDocData();
        }

        /// <summary>
        /// Command to start Sunpath - creates new Sunpath location and places a sunpath LSSunpath block reference in the drawing.
        /// </summary>
        [CommandMethod("LSGroup", "LSInsertBlockLin", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSIBL", CommandFlags.Modal)]
        [Obfuscation(Exclude = false, Feature = "rename")]
        public void InsertBlockLin()
        {
            environment.InsertSunPathNew();
        }

        /// <summary>
        /// Command to insert a sunpath block with occult path. Short version of command is LSIBO.
        /// </summary>
        [CommandMethod("LSGroup", "LSInsertBlockOcc", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSIBO", CommandFlags.Modal)]
        [Obfuscation(Exclude = false, Feature = "rename")]
        public void InsertBlockOcc()
        {
            environment.InsertOccultBlock();
        }

        /// <summary>
        /// Command to select north basing direction. Short version of command is LSSND.
        /// </summary>
        [CommandMethod("LSGroup", "LSSelectNorthDirection", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSSND", CommandFlags.Modal)]
        [Obfuscation(Exclude = false, Feature = "rename")]
        public void SelectNorthDirection()
        {
            environment.SelectNorthDirection();
        }

        /// <summary>
        /// Command to insert an inlineable attribute table with information about the location. Short version of command is LSIBAT.
        /// </summary>
        [CommandMethod("LSGroup", "LSInsertBlockAttributeTable", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSIBAT", CommandFlags.Modal)]
        [Obfuscation(Exclude = false, Feature = "rename")]
        public void InsertBlockAttributeTable()
        {
            environment.BlockAttributeTable();
        }

        /// <summary>
        /// Command to insert a shadow polyline for shadow contours. Short version of command is LSSC.
        /// </summary>
        [CommandMethod("LSGroup", "LSShadowsContours", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSSC", CommandFlags.Modal)]
        public void ShadowsContours()
        {
            environment.InsertMultiplePolyShadowsGUI();
        }

        /// <summary>
        /// Command to insert a shadow polyline for shadow map. Short version of command is LSOM.
        /// </summary>
        [CommandMethod("LSGroup", "LSOM", CommandFlags.UsePickSet)]
        [CommandMethod("LSGroup", "LSOvershadowingMap", CommandFlags.UsePickSet)]
        public void OvershadowingMap()
        {
            environment.InsertMultiplePolyShadowsMapGUI();
        }

        /// <summary>
        /// Command to select polylines and mark them as buildings for overshadowing maps. Short version of command if LSMAB.
        /// </summary>
        [CommandMethod("LSGroup", "LSMarkAsBuilding", CommandFlags.UsePickSet)]
        [CommandMethod("LSGroup", "LSMAB", CommandFlags.UsePickSet)]
        public void MarkBuilding()
        {
            environment.MakeBuilding();
        }

        /// <summary>
        /// Command to remove "building" state stored in polyline. Short version of command if LSRBM.
        /// </summary>
        [CommandMethod("LSGroup", "LSRemoveBuildingMark", CommandFlags.UsePickSet)]
        [CommandMethod("LSGroup", "LSRBM", CommandFlags.UsePickSet)]
        public void RemoveBuilding()
        {
            environment.RemoveBuilding();
        }

        /// <summary>
        /// Displays web page with Linijka Slonca outline.
        /// </summary>
        [CommandMethod("LSGroup", "LSHELP", CommandFlags.Modal)]
        public void DisplayHelp()
        {
            Process.Start(@"https://www.tutorials.example/tutoriale");
        }

        /// <summary>
        /// Displays version of Linijka Slonca. Short version of comand is LSV.
        /// </summary>
        [CommandMethod("LSGroup", "LSVersion", CommandFlags.Modal)]
        [CommandMethod("LSGroup", "LSV", CommandFlags.Modal)]
        public void DisplayVersion()
        {
            Version version = Assembly.GetExecutingAssembly().GetName().Version;
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor editor = doc.Editor;
            editor.WriteMessage("\n" + "Linijka Słońca " + version);
        }

        /// <summary>
        /// nie używane - można usunąć
        /// </summary>
        [CommandMethod("LSGroup", "LSInsertTriangles", CommandFlags.UsePickSet)]
        [CommandMethod("LSGroup", "LSIT", CommandFlags.UsePickSet)]
        public void InsertTriangles()
        {
            environment.InsertTriangles();
        }

        /// <summary>
        /// Command to remove shadow maps (but leave polylines used to create them). Short version of command is LSRM.
        /// </summary>
        [CommandMethod("LSGroup", "LSRM", CommandFlags.UsePickSet)]
        [CommandMethod("LSGroup", "LSRemoveMaps", CommandFlags.UsePickSet)]
        public void RemoveMap()
        {
            environment.RemoveMaps();
        }

        /// <summary>
        /// nie używane - można usunąć
        /// </summary>
        [CommandMethod("LSGroup", "QQQ", CommandFlags.UsePickSet)]
        public void QQQ()
        {
            // Every selected object is cast to BlockReference, so selecting any other entity type
            // throws.
            PromptSelectionResult res = Application.DocumentManager.MdiActiveDocument.Editor.GetSelection();
            if (res.Status == PromptStatus.OK)
            {
                foreach (SelectedObject s in res.Value)
                {
                    // One transaction per selected object; each is committed even though it only
                    // reads.
                    using (var tr = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction())
                    {
                        BlockReference br = (BlockReference)tr.GetObject(s.ObjectId, OpenMode.ForRead);
                        foreach (DynamicBlockReferenceProperty dbrp in br.DynamicBlockReferencePropertyCollection)
                        {
                            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("\n" + dbrp.PropertyName);
                        }
                        tr.Commit();
                    }
                }
            }
        }

        [CommandMethod("RemoveInsertionPoint")]
        public void RemoveInsertionPoint()
        {
            // Registers the overrule for every block reference in the session; it stays active
            // until removed.
            RXObject blockReferenceClass = RXObject.GetClass(typeof(BlockReference));
            Overrule.AddOverrule(blockReferenceClass, new MyGripOverrule(), true);
            // Overruling is a global switch, so turning it on affects all registered overrules,
            // not just this one.
            Overrule.Overruling = true;
        }

        [CommandMethod("AAA")]
        public void AAA()
        {
            Shadow.DrawNoonShadow();
        }

        [CommandMethod("AAA2")]
        public void AAA2()
        {
            Shadow.UniteRegions();
        }

        [CommandMethod("AAA3")]
        public void AAA3()
        {
            Shadow.DrawRegionOutline();
        }

        [CommandMethod("AAAL")]
        public void AAALoad()
        {
            Shadow.LoadColorSets();
        }

        [CommandMethod("AAAS")]
        public void AAASet()
        {
            Shadow.StoreColorSets();
        }
    }
}
