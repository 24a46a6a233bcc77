/*
 * Converts shadow polylines into database regions, merges them into one region, and turns a region
 * back into polylines. ConvertPolylinesToRegions appends regions in the caller's transaction and
 * returns them largest first. CombineRegions unites every later element into the first, so the
 * largest region carries the result. PolylinesFromRegion explodes a region and keeps closed curves
 * as they are. It chains open lines and arcs end to end into polylines, with bulges from
 * BulgeFromCurve, and recurses into nested regions.
 */
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;
using System;
using System.Collections.Generic;

namespace Sunpath
{
    class RegionHelpers
    {
        /// <summary>
        /// The transaction and the block table record belong to the caller, and the record must be
        /// open for write for AppendEntity. Each converted polyline is erased. One that fails with
        /// a CAD exception is kept and recoloured to index 32. Any other exception silently skips
        /// that polyline.
        /// </summary>
        internal static Region[] ConvertPolylinesToRegions(Transaction tr, BlockTableRecord btr, List<Polyline> shadows)
        {
            List<Region> regions = new List<Region>();
            foreach (Polyline pl in shadows)
            {
                try
                {
                    DBObjectCollection plcol = new DBObjectCollection();
                    plcol.Add(pl);
                    DBObjectCollection rr = Region.CreateFromCurves(plcol);
                    // Only the first region is used, even if the curves yield several.
                    Region firstRegion = rr[0] as Region;
                    btr.AppendEntity(firstRegion);
                    tr.AddNewlyCreatedDBObject(firstRegion, true);
                    regions.Add(firstRegion);
                    pl.Erase(true);
                    rr.Dispose();
                }
                catch (Gssoft.Gscad.Runtime.Exception exrt)
                {
                    pl.ColorIndex = 32;
                }
                catch (System.Exception e)
                {
                }
            }

            Region[] regionArray = regions.ToArray();
            SortRegionsByAreas(regionArray);
            return regionArray;
        }

        private static void SortRegionsByAreas(Region[] items)
        {
            // Swapping x and y sorts in descending order: areas 5, 20, 12 become 20, 12, 5.
            Array.Sort(items, (x, y) => y.Area.CompareTo(x.Area));
        }

        /// <summary>
        /// Empty input returns null, and a single region is returned after being opened for write.
        /// Two regions are united without recolouring, while three or more end with colour index 1.
        /// Every region after the first is erased and disposed, so callers must not touch them
        /// afterwards.
        /// </summary>
        internal static Region CombineRegions(Region[] items)
        {
            if (items.Length == 0)
            {
                return null;
            }

            Region curRegion = items[0];
            if (!curRegion.IsWriteEnabled) curRegion.UpgradeOpen();

            if (items.Length == 1)
            {
                return curRegion;
            }

            if (items.Length == 2)
            {
                Region arg = items[1];
                if (arg != null)
                {
                    ForceBooleanOperation(ref curRegion, BooleanOperationType.BoolUnite, ref arg);
                    arg.Erase(true);
                    arg.Dispose();
                }
                return curRegion;
            }
            // Unites items[1], items[2], ... one at a time into curRegion.
            int i = 1;
            do
            {
                Region newRegion = items[i];
                double xo = newRegion.Area;
                ForceBooleanOperation(ref curRegion, BooleanOperationType.BoolUnite, ref newRegion);
                newRegion.Erase(true);
                i++;
                newRegion.Dispose();
            } while (i < items.Length);
            curRegion.ColorIndex = 1;
            return curRegion;
        }

        internal static DBObjectCollection PolylinesFromRegion(Region reg)
        {
            DBObjectCollection acDBObjColl = new DBObjectCollection();
            // A zero-area region returns an empty collection without exploding.
            if (reg.Area == 0)
            {
                return acDBObjColl;
            }
            DBObjectCollection exploded = new DBObjectCollection();
            reg.Explode(exploded);
            // Plane through the world origin with the region's normal. Vertices are built in its
            // 2D coordinates, and the finished polyline is mapped back with PlaneToWorld.
            Plane plane = new Plane(new Point3d(0, 0, 0), reg.Normal);
            using (plane)
            {
                bool done = false;
                while (!done && exploded.Count > 0)
                {
                    int curves = 0;
                    int regions = 0;
                    int curveToConvert = -1;
                    // Classifies the pieces. Non-curves, which are nested regions, are counted.
                    // Closed curves move straight to the result, with i stepped back because
                    // removal shifts later items. The first open curve is remembered as the chain
                    // start.
                    for (int i = 0; i < exploded.Count; i++)
                    {
                        Curve curve = exploded[i] as Curve;
                        if (curve == null)
                        {
                            regions++;
                        }
                        else
                            if (curve.Closed)
                        {
                            acDBObjColl.Add(curve);
                            exploded.Remove(curve);
                            i--;
                        }
                        else
                        {
                            curves++;
                            if (curveToConvert == -1)
                            {
                                curveToConvert = i;
                            }
                        }
                    }
                    if (curveToConvert >= 0)
                    {
                        Curve curve = exploded[curveToConvert] as Curve;
                        // convert curve
                        Polyline poly = new Polyline();
                        poly.SetPropertiesFrom(reg);
                        // The first segment runs in the curve's own direction, so its bulge is
                        // taken as non-clockwise, positive for an arc.
                        poly.AddVertexAt(poly.NumberOfVertices, curve.StartPoint.Convert2d(plane), BulgeFromCurve(curve, false), 0, 0);
                        poly.AddVertexAt(poly.NumberOfVertices, curve.EndPoint.Convert2d(plane), 0, 0, 0);
                        exploded.Remove(curve);
                        Point3d endpoint = curve.EndPoint;
                        curve.Dispose();
                        // Starts one above Count so the first pass runs. Chaining stops when a
                        // pass joins nothing or only regions remain.
                        int leftCurves = exploded.Count + 1;
                        while ((exploded.Count > regions) && (exploded.Count < leftCurves))
                        {
                            leftCurves = exploded.Count;
                            foreach (DBObject obj in exploded)
                            {
                                Curve c = obj as Curve;
                                if (c != null)
                                {
                                    // A curve that ends at the current endpoint is walked
                                    // backwards, so its bulge is negated and its start point
                                    // becomes the next endpoint. The bulge goes on the last vertex
                                    // because a bulge belongs to the segment that starts there.
                                    if (c.StartPoint == endpoint || c.EndPoint == endpoint)
                                    {
                                        double b = BulgeFromCurve(c, (c.EndPoint == endpoint));
                                        if (b != 0)
                                        {
                                            poly.SetBulgeAt(poly.NumberOfVertices - 1, b);
                                        }
                                        if (c.StartPoint == endpoint)
                                        {
                                            endpoint = c.EndPoint;
                                        }
                                        else
                                        {
                                            endpoint = c.StartPoint;
                                        }
                                        poly.AddVertexAt(poly.NumberOfVertices, endpoint.Convert2d(plane), 0, 0, 0);
                                        exploded.Remove(c);
                                        c.Dispose();
                                        // Restarts the scan after each join because the collection
                                        // was just changed.
                                        break;
                                    }
                                }
                                if (poly.StartPoint == poly.EndPoint)
                                {
                                    break;
                                }
                            }
                            if (poly.StartPoint == poly.EndPoint)
                            {
                                break;
                            }
                        }
                        poly.TransformBy(Matrix3d.PlaneToWorld(plane));
                        acDBObjColl.Add(poly);
                        // Finishes when only nested regions are left. Otherwise the outer loop
                        // starts another chain from the remaining open curves.
                        if (exploded.Count == regions)
                        {
                            done = true;
                        }
                    }
                    if ((regions > 0) && (exploded.Count > 0))
                    {
                        foreach (DBObject obj in exploded)
                        {
                            Region r = obj as Region;
                            if (r != null)
                            {
                                // Nested regions are turned into polylines by recursion and added
                                // to the same result.
                                DBObjectCollection polylines = PolylinesFromRegion(r);
                                foreach (DBObject polyobj in polylines)
                                {
                                    acDBObjColl.Add(polyobj);
                                }
                                exploded.Remove(r);
                                r.Dispose();
                            }
                        }
                    }
                    if (exploded.Count == 0)
                    {
                        done = true;
                    }
                }
            }
            return acDBObjColl;
        }

        /// <summary>
        /// The bulge is tan(sweep/4), and 8*atan(1) is 2π, which moves the start back when the arc
        /// crosses angle zero. For example, start 3π/2 and end π/2 give start −π/2, sweep π and
        /// bulge tan(π/4) = 1. Non-arcs return 0, a straight segment.
        /// </summary>
        private static double BulgeFromCurve(Curve cv, bool clockwise)
        {
            double bulge = 0;
            Arc arc = cv as Arc;
            if (arc != null)
            {
                double startAngle;
                if (arc.StartAngle > arc.EndAngle)
                {
                    startAngle = arc.StartAngle - 8 * Math.Atan(1);
                }
                else
                {
                    startAngle = arc.StartAngle;
                }
                bulge = Math.Tan((arc.EndAngle - startAngle) / 4);
                if (clockwise)
                {
                    bulge = -bulge;
                }
            }
            return bulge;
        }

        /// <summary>
        /// Checks that neither region is disposed, both before and after the operation, and throws
        /// a CAD exception if one is. Any CAD exception from the operation is rethrown to the
        /// caller.
        /// </summary>
        internal static void ForceBooleanOperation(ref Region main, BooleanOperationType op, ref Region arg)
        {
            try
            {
                if (main.IsDisposed)
                {
                    throw new Gssoft.Gscad.Runtime.Exception(ErrorStatus.Ok, "AA");
                }
                if (arg.IsDisposed)
                {
                    throw new Gssoft.Gscad.Runtime.Exception(ErrorStatus.Ok, "AA");
                }
                main.BooleanOperation(op, arg);
                if (main.IsDisposed)
                {
                    throw new Gssoft.Gscad.Runtime.Exception(ErrorStatus.Ok, "ZZZZZZZZZZZ");
                }
                if (arg.IsDisposed)
                {
                    throw new Gssoft.Gscad.Runtime.Exception(ErrorStatus.Ok, "ZZZZZZZZZZZ");
                }
            }
            catch (Gssoft.Gscad.Runtime.Exception e)
            {
                throw e;
            }
        }
    }
}
