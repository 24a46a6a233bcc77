using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using Gssoft.Gscad.ApplicationServices;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.EditorInput;
using Gssoft.Gscad.Geometry;
using PL.Symeza;
using Application = Gssoft.Gscad.ApplicationServices.Core.Application;

namespace Sunpath
{
    /// <summary>
    /// The block commands (LSIBL, LSIBO, LSSND, LSIBAT) and the palette's actions on the selected
    /// blocks.
    /// </summary>
    internal partial class Sunpath
    {
        /// <summary>
        /// The table of the location's data.
        /// </summary>
        internal const string TABLE_BLOCK_NAME = "LSTabela";
        /// <summary>
        /// The drawing next to the plug-in that holds the definitions of the three blocks.
        /// </summary>
        internal const string BLOCKS_FILE = "Sunpath.blocks";

        #region commands

        /// <summary>
        /// LSInsertBlockLin: places a sun ruler at the point given, turned to the north, with the
        /// default times of the current location and date.
        /// </summary>
        internal void InsertSunPathNew()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptPointResult ppr = ed.GetPoint(new PromptPointOptions("\nWskaż punkt wstawienia linijki: "));
            if (ppr.Status != PromptStatus.OK)
                return;
            SetUcsRotation(ed);
            ObjectId id = InsertBlock(doc, BLOCK_NAME, ppr.Value.TransformBy(ed.CurrentUserCoordinateSystem),
                NorthRotation(), rozmiar_linijki, (br, tr) =>
                {
                    BlockState state = new BlockState(this);
                    state.SetBlock(br, tr);
                    WriteBlockOptions(br, state, tr);
                });
            if (!id.IsNull)
            {
                Logger.Elog("* Sun ruler inserted");
            }
        }

        /// <summary>
        /// LSInsertBlockOcc: places an occultation block at the point given, drawn in metres.
        /// </summary>
        internal void InsertOccultBlock()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptPointResult ppr = ed.GetPoint(new PromptPointOptions("\nWskaż punkt wstawienia bloku przesłaniania: "));
            if (ppr.Status != PromptStatus.OK)
                return;
            InsertBlock(doc, SHADING_BLOCK_NAME, ppr.Value.TransformBy(ed.CurrentUserCoordinateSystem),
                0, 1.0 / wspolczynnik_konwersji_skali, (br, tr) =>
                {
                    Occultation.BlockState state = new Occultation.BlockState(this);
                    state.SetBlock(br, tr);
                });
        }

        /// <summary>
        /// LSSelectNorthDirection: the north runs from the first point picked to the second; the
        /// rulers turn with it.
        /// </summary>
        internal void SelectNorthDirection()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptPointResult p1 = ed.GetPoint(new PromptPointOptions("\nWskaż pierwszy punkt kierunku północy: "));
            if (p1.Status != PromptStatus.OK)
                return;
            PromptPointOptions ppo = new PromptPointOptions("\nWskaż drugi punkt kierunku północy: ");
            ppo.UseBasePoint = true;
            ppo.BasePoint = p1.Value;
            PromptPointResult p2 = ed.GetPoint(ppo);
            if (p2.Status != PromptStatus.OK)
                return;
            Matrix3d ucs = ed.CurrentUserCoordinateSystem;
            Vector3d v = p2.Value.TransformBy(ucs) - p1.Value.TransformBy(ucs);
            if (v.Length < 1e-9)
            {
                ed.WriteMessage("\nPunkty się pokrywają.");
                return;
            }
            // counter-clockwise from the drawing's Y axis
            double north = Math.Atan2(-v.X, v.Y) * 180.0 / Math.PI;
            north = (north + 360.0) % 360.0;
            SetNorthDirection(north);
            ed.WriteMessage("\nKierunek północy: " + north.ToString("0.0000", CultureInfo.InvariantCulture));
            UpdateSunpathCtrl();
        }

        /// <summary>
        /// LSInsertBlockAttributeTable: a table block whose attributes hold the location's data.
        /// </summary>
        internal void BlockAttributeTable()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            PromptPointResult ppr = ed.GetPoint(new PromptPointOptions("\nWskaż punkt wstawienia tabeli: "));
            if (ppr.Status != PromptStatus.OK)
                return;
            InsertBlock(doc, TABLE_BLOCK_NAME, ppr.Value.TransformBy(ed.CurrentUserCoordinateSystem),
                0, 1.0 / wspolczynnik_konwersji_skali, (br, tr) =>
                {
                    Dictionary<string, string> values = LocationTableValues();
                    foreach (ObjectId aid in br.AttributeCollection)
                    {
                        AttributeReference ar = (AttributeReference)tr.GetObject(aid, OpenMode.ForWrite);
                        if (values.ContainsKey(ar.Tag))
                            ar.TextString = values[ar.Tag];
                    }
                });
        }

        /// <summary>
        /// The table's attribute values by tag.
        /// </summary>
        internal Dictionary<string, string> LocationTableValues()
        {
            CultureInfo ci = CultureInfo.InvariantCulture;
            string date = mergeEquinox
                ? TimeEquationDateIII + " / " + TimeEquationDateIX
                : (wiosna ? TimeEquationDateIII : TimeEquationDateIX);
            double north = (-new_north_rotation + 360.0) % 360.0;
            return new Dictionary<string, string>
            {
                { "MIEJSCOWOSC", city.City },
                { "SZEROKOSC", Math.Abs(szerokosc_geogr).ToString("0.0000", ci) + (szerokosc_geogr >= 0 ? " N" : " S") },
                { "DLUGOSC", Math.Abs(city.Longitude).ToString("0.0000", ci) + (city.Longitude >= 0 ? " E" : " W") },
                { "DATA", date + "." + TimeEquationYear },
                { "CZAS", official ? "urzędowy" : "słoneczny" },
                { "ZAKRES_GODZIN", GetScaleStartHour() + ":00 - " + GetScaleEndHour() + ":00" },
                { "MIN_CZAS", min_czas_naslonecznienia == 90 ? "1:30" : "3:00" },
                { "KIERUNEK_PN", north.ToString("0.0000", ci) },
            };
        }

        #endregion

        #region palette actions on the selected blocks

        internal void SetHour(int which, double hour)
        {
            ChangeSelectedRulers(state => state.SetHour(which, hour, true));
        }

        internal void SetLock(int which, bool v)
        {
            ChangeSelectedRulers(state => state.SetLock(which, v));
        }

        internal void SetSecondTime(bool v)
        {
            ChangeSelectedRulers(state => state.SetSecondTime(v));
        }

        internal void SetSecondBuilding(bool v)
        {
            ChangeSelectedRulers(state => state.SetSecondBuilding(v));
        }

        /// <summary>
        /// which: 1 or 2, the height of the neighbouring building [m].
        /// </summary>
        internal void SetHeight(int which, double height)
        {
            ChangeSelectedRulers(state => state.SetHeight(which, height, false));
        }

        internal void SetApartmentNo(string nr)
        {
            ChangeSelectedRulers(state => state.nr_pom = nr);
        }

        /// <summary>
        /// The occultation height of the selected occultation blocks, from the palette's text (e.g.
        /// "5.00 m"); text that is not a number is ignored.
        /// </summary>
        internal void SetShadingHeight(string text)
        {
            double value;
            if (!double.TryParse(text.Replace("m", "").Replace("M", "").Trim(), out value) || CurrentShadingBlocks.Count == 0)
                return;
            ChangeBlocks(CurrentShadingBlocks.Keys, (br, tr) =>
            {
                Occultation.BlockState state = CurrentShadingBlocks[br.ObjectId];
                state.SetHeight(value, true);
                state.SetBlock(br, tr);
            });
            UpdateBlockStates();
        }

        /// <summary>
        /// Sets the north (degrees counter-clockwise from the drawing's Y axis) and turns the rulers
        /// to it.
        /// </summary>
        internal void SetNorthDirection(double northDeg)
        {
            new_north_rotation = -northDeg;
            ChangeBlocks(AllRulers(), (br, tr) =>
            {
                br.Rotation = NorthRotation();
                BlockState state = new BlockState(br, tr, this);
                state.SetBlock(br, tr);
            });
        }

        /// <summary>
        /// Scale of the rulers (0.5 - 5): their size is 3 m times it.
        /// </summary>
        internal void UpdateScale(double scale)
        {
            skala = scale;
            rozmiar_linijki = skala * 3.0 / wspolczynnik_konwersji_skali;
            ChangeBlocks(AllRulers(), (br, tr) => br.ScaleFactors = new Scale3d(rozmiar_linijki));
        }

        #endregion

        #region helpers

        /// <summary>
        /// The rulers' rotation in radians for the current north.
        /// </summary>
        double NorthRotation()
        {
            return -new_north_rotation * Math.PI / 180.0;
        }

        /// <summary>
        /// The rulers in the active drawing.
        /// </summary>
        List<ObjectId> AllRulers()
        {
            List<ObjectId> ids = new List<ObjectId>();
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return ids;
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in BlockUtilities.GetDynamicBlocksByName(BLOCK_NAME, tr))
                    ids.Add(id);
                tr.Commit();
            }
            return ids;
        }

        void SetUcsRotation(Editor ed)
        {
            Vector3d x = Vector3d.XAxis.TransformBy(ed.CurrentUserCoordinateSystem);
            ucs_rotation = Math.Atan2(x.Y, x.X);
        }

        /// <summary>
        /// Changes each selected ruler's state, writes it to its block and shows the selection again.
        /// </summary>
        void ChangeSelectedRulers(Action<BlockState> change)
        {
            if (CurrentBlockStates.Count == 0)
                return;
            ChangeBlocks(new List<ObjectId>(CurrentBlockStates.Keys), (br, tr) =>
            {
                BlockState state = CurrentBlockStates[br.ObjectId];
                change(state);
                state.SetBlock(br, tr);
                WriteBlockOptions(br, state, tr);
            });
            UpdateBlockStates();
            UpdateSunpathCtrl();
        }

        /// <summary>
        /// Opens each block for write in one transaction of the locked active drawing.
        /// </summary>
        void ChangeBlocks(IEnumerable<ObjectId> ids, Action<BlockReference, Transaction> change)
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            selfModifying = true;
            try
            {
                using (doc.LockDocument())
                using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
                {
                    foreach (ObjectId id in ids)
                    {
                        if (id.IsNull || id.IsErased)
                            continue;
                        BlockReference br = (BlockReference)tr.GetObject(id, OpenMode.ForWrite);
                        change(br, tr);
                    }
                    tr.Commit();
                }
            }
            finally
            {
                selfModifying = false;
            }
        }

        /// <summary>
        /// The OPCJE bits (1: second time, 2: second building, 8: lock I, 16: lock II) and NR_POM.
        /// </summary>
        static void WriteBlockOptions(BlockReference br, BlockState state, Transaction tr)
        {
            int bits = (state.second_time ? BlockLocalOptions.option_second_time_v : 0)
                | (state.second_building ? BlockLocalOptions.option_second_building_v : 0)
                | (state.lock_1 ? BlockLocalOptions.option_lock_1_v : 0)
                | (state.lock_2 ? BlockLocalOptions.option_lock_2_v : 0);
            foreach (ObjectId aid in br.AttributeCollection)
            {
                AttributeReference ar = (AttributeReference)tr.GetObject(aid, OpenMode.ForRead);
                string text = null;
                if (ar.Tag == "OPCJE")
                    text = bits.ToString(CultureInfo.InvariantCulture);
                else if (ar.Tag == "NR_POM")
                    text = state.nr_pom ?? "";
                if (text != null && ar.TextString != text)
                {
                    ar.UpgradeOpen();
                    ar.TextString = text;
                }
            }
        }

        /// <summary>
        /// Places a reference of the named block in the current space with its attributes, then lets
        /// fill set it up; all in one transaction, so nothing is left when anything fails. The block's
        /// definition is brought from BLOCKS_FILE when the drawing lacks it.
        /// </summary>
        ObjectId InsertBlock(Document doc, string name, Point3d position, double rotation, double scale,
            Action<BlockReference, Transaction> fill)
        {
            Database db = doc.Database;
            selfModifying = true;
            try
            {
                using (doc.LockDocument())
                using (Transaction tr = db.TransactionManager.StartTransaction())
                {
                    ObjectId defId = GetBlockDefinition(db, tr, name);
                    if (defId.IsNull)
                    {
                        doc.Editor.WriteMessage("\nBrak definicji bloku " + name + " (" + BLOCKS_FILE + ").");
                        return ObjectId.Null;
                    }
                    BlockTableRecord space = (BlockTableRecord)tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite);
                    BlockReference br = new BlockReference(position, defId);
                    br.Rotation = rotation;
                    br.ScaleFactors = new Scale3d(scale);
                    space.AppendEntity(br);
                    tr.AddNewlyCreatedDBObject(br, true);
                    BlockTableRecord def = (BlockTableRecord)tr.GetObject(defId, OpenMode.ForRead);
                    if (def.HasAttributeDefinitions)
                    {
                        foreach (ObjectId eid in def)
                        {
                            AttributeDefinition ad = tr.GetObject(eid, OpenMode.ForRead) as AttributeDefinition;
                            if (ad == null || ad.Constant)
                                continue;
                            AttributeReference ar = new AttributeReference();
                            ar.SetAttributeFromBlock(ad, br.BlockTransform);
                            br.AttributeCollection.AppendAttribute(ar);
                            tr.AddNewlyCreatedDBObject(ar, true);
                        }
                    }
                    fill(br, tr);
                    tr.Commit();
                    return br.ObjectId;
                }
            }
            finally
            {
                selfModifying = false;
            }
        }

        /// <summary>
        /// The block's definition in the drawing, copied from BLOCKS_FILE (next to the plug-in) when
        /// missing; Null when the file lacks it too.
        /// </summary>
        static ObjectId GetBlockDefinition(Database db, Transaction tr, string name)
        {
            BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
            if (bt.Has(name))
                return bt[name];
            string path = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), BLOCKS_FILE);
            if (!File.Exists(path))
                return ObjectId.Null;
            using (Database src = new Database(false, true))
            {
                src.ReadDwgFile(path, FileShare.Read, true, "");
                using (Transaction srcTr = src.TransactionManager.StartTransaction())
                {
                    BlockTable srcBt = (BlockTable)srcTr.GetObject(src.BlockTableId, OpenMode.ForRead);
                    if (!srcBt.Has(name))
                        return ObjectId.Null;
                    ObjectIdCollection ids = new ObjectIdCollection();
                    ids.Add(srcBt[name]);
                    src.WblockCloneObjects(ids, db.BlockTableId, new IdMapping(), DuplicateRecordCloning.Ignore, false);
                    srcTr.Commit();
                }
            }
            return bt.Has(name) ? bt[name] : ObjectId.Null;
        }

        /// <summary>
        /// After a command changed rulers or occultation blocks: for a ruler whose state before the
        /// command is known, each pointer or length the command moved goes through the ruler's rules
        /// (limits, locks); a new or copied ruler is taken as it is. Its times and options are then
        /// written again. An occultation block's angles are corrected when its window or angles
        /// changed.
        /// </summary>
        void ApplyRulesToModifiedBlocks(ObjectId[] ids)
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            if (doc == null)
                return;
            List<ObjectId> blocks = new List<ObjectId>();
            using (doc.LockDocument())
            using (Transaction tr = doc.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in ids)
                {
                    if (id.IsNull || id.IsErased)
                        continue;
                    BlockReference br = tr.GetObject(id, OpenMode.ForRead) as BlockReference;
                    string name = br == null ? null : BlockUtilities.EffectiveName(br, tr);
                    if (name == BLOCK_NAME || name == SHADING_BLOCK_NAME)
                        blocks.Add(id);
                }
                tr.Commit();
            }
            ChangeBlocks(blocks, (br, tr) =>
            {
                if (BlockUtilities.EffectiveName(br, tr) == BLOCK_NAME)
                {
                    BlockState state;
                    if (CurrentBlockStates.TryGetValue(br.ObjectId, out state))
                    {
                        foreach (DynamicBlockReferenceProperty p in br.DynamicBlockReferencePropertyCollection)
                        {
                            if (!(p.Value is double))
                                continue;
                            double v = (double)p.Value;
                            int which = -1;
                            switch (p.PropertyName)
                            {
                                case "Obr. wskazówki czas pocz I": which = 0; break;
                                case "Obr. wskazówki czas kon I": which = 1; break;
                                case "Obr. wskazówki czas pocz II": which = 2; break;
                                case "Obr. wskazówki czas kon II": which = 3; break;
                                case "Długość cienia 1":
                                    if (state.IsModifiedHeight(1, v, true))
                                        state.SetHeight(1, v, true);
                                    break;
                                case "Długość cienia 2":
                                    if (state.IsModifiedHeight(2, v, true))
                                        state.SetHeight(2, v, true);
                                    break;
                            }
                            if (which >= 0 && state.IsModifiedAngle(which, v, true))
                                state.SetAngle(which, v, true);
                        }
                    }
                    else
                    {
                        state = new BlockState(br, tr, this);
                    }
                    state.SetBlock(br, tr);
                    WriteBlockOptions(br, state, tr);
                }
                else
                {
                    Occultation.BlockState state = new Occultation.BlockState(br, tr, this);
                    Occultation.BlockState before;
                    if (CurrentShadingBlocks.TryGetValue(br.ObjectId, out before))
                        state.CompareAndCorrect(before);
                    state.SetBlock(br, tr);
                }
            });
        }

        #endregion
    }
}
