/*
 * Builds a krpano tour description in one in-memory XmlDocument, loaded from markup or a file and
 * written back by Save. AddVariable and AddScene append children to the root element. AddScene
 * assembles a scene from cube-face image hotspots, navigation hotspots to nearby scans of the same
 * group located through Engine.ReadPos, and fixed view, preview and sphere image elements.
 * GetAttributeVal and GetScenePath read values back from the same document.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.IO;
using Jaltazo.Common;
using Jaltazo.Common.Geometry;
using static Jaltazo.Common.Data.DataGroupsCollection;
using Jaltazo.Common.Data;
using Iera.UtilsManaged;

namespace Jaltazo.Krpano
{
    public class XML
    {
        XmlDocument doc;

        /// <summary>
        /// With fromFile true the string goes to Load as a path, otherwise to LoadXml as markup;
        /// malformed input throws from XmlDocument.
        /// </summary>
        public XML(string xml, bool fromFile = false)
        {
            doc = new XmlDocument();
            if (fromFile) { doc.Load(xml); }
            else { doc.LoadXml(xml); }
        }

        public void Save(string path)
        {
            doc.Save(path);
        }

        /// <summary>
        /// Appends a set element as the last child of the root; calling it twice with the same var
        /// adds a second element rather than replacing the first.
        /// </summary>
        public void AddVariable(string var, string val)
        {
            var node = doc.CreateNode(XmlNodeType.Element, "set", "");
            var a_var = doc.CreateAttribute("var");
            var a_val = doc.CreateAttribute("val");
            a_var.InnerText = var;
            a_val.InnerText = val;
            node.Attributes.Append(a_var);
            node.Attributes.Append(a_val);
            doc.DocumentElement.AppendChild(node);
        }

        /// <summary>
        /// Image paths are built from id, while the scene name uses sceneNumber: for id 7 and
        /// sceneNumber 3 the scene is scene_3, its thumbnail ..\panos\7\thumb.jpg and its
        /// right-face hotspot r_scene_3 with image ..\panos\7\pano_r.png.
        /// </summary>
        public void AddScene(int id, string name, int sceneNumber, bool hasIntens, DataGroupsCollection groups, string mainURL)
        {
            var path = @"..\" + Path.Combine(@"panos", id.ToString());
            var node = doc.CreateNode(XmlNodeType.Element, "scene", "");
            var a_name = doc.CreateAttribute("name");
            var a_onstart = doc.CreateAttribute("onstart");
            var a_title = doc.CreateAttribute("title");
            var a_thumburl = doc.CreateAttribute("thumburl");
            var a_lat = doc.CreateAttribute("lat");
            var a_lng = doc.CreateAttribute("lng");
            var a_heading = doc.CreateAttribute("heading");
            a_name.InnerText = String.Format("scene_{0}", sceneNumber);
            a_title.InnerText = name;
            a_thumburl.InnerText = Path.Combine(path, @"thumb.jpg");
            node.Attributes.Append(a_name);
            node.Attributes.Append(a_onstart);
            node.Attributes.Append(a_title);
            node.Attributes.Append(a_thumburl);
            node.Attributes.Append(a_lat);
            node.Attributes.Append(a_lng);
            node.Attributes.Append(a_heading);
            // One cubeface hotspot per direction as ath/atv in degrees: right 90/0, up 0/270, back
            // 180/0, left 270/0, front 0/0, down 0/90; the face letter keeps the names distinct
            // within the scene.
            node.AppendChild(AddHotspot("r_" + a_name.InnerText, 90, 0, Path.Combine(path, "pano_r.png")));
            node.AppendChild(AddHotspot("u_" + a_name.InnerText, 0, 270, Path.Combine(path, "pano_u.png")));
            node.AppendChild(AddHotspot("b_" + a_name.InnerText, 180, 0, Path.Combine(path, "pano_b.png")));
            node.AppendChild(AddHotspot("l_" + a_name.InnerText, 270, 0, Path.Combine(path, "pano_l.png")));
            node.AppendChild(AddHotspot("f_" + a_name.InnerText, 0, 0, Path.Combine(path, "pano_f.png")));
            node.AppendChild(AddHotspot("d_" + a_name.InnerText, 0, 90, Path.Combine(path, "pano_d.png")));
            // A second set at the same angles, with i_ in the names and pano_i_*.png images.
            if (hasIntens)
            {
                node.AppendChild(AddHotspot("r_i_" + a_name.InnerText, 90, 0, Path.Combine(path, "pano_i_r.png")));
                node.AppendChild(AddHotspot("u_i_" + a_name.InnerText, 0, 270, Path.Combine(path, "pano_i_u.png")));
                node.AppendChild(AddHotspot("b_i_" + a_name.InnerText, 180, 0, Path.Combine(path, "pano_i_b.png")));
                node.AppendChild(AddHotspot("l_i_" + a_name.InnerText, 270, 0, Path.Combine(path, "pano_i_l.png")));
                node.AppendChild(AddHotspot("f_i_" + a_name.InnerText, 0, 0, Path.Combine(path, "pano_i_f.png")));
                node.AppendChild(AddHotspot("d_i_" + a_name.InnerText, 0, 90, Path.Combine(path, "pano_i_d.png")));
            }
            // Links need a group collection and a readable position; ReadPos reports success and
            // fills the values by reference, reading from the panos folder beside mainURL rather
            // than the relative path used for URLs.
            if (groups != null)
            {
                var posX = 0.0;
                var posY = 0.0;
                var posZ = 0.0;
                if (Engine.ReadPos(Path.Combine(Path.GetDirectoryName(mainURL), "panos", id.ToString()), ref posX, ref posY, ref posZ))
                {
                    var axisY = new Vector3d(0, 1, 0);
                    var axisX = new Vector3d(1, 0, 0);
                    var axisZ = new Vector3d(0, 0, 1);
                    var distances = new List<Tuple<double, FileEntry, Vector3>>();
                    DataGroup group = null;
                    // Only the first group holding this id is searched, so scans in other groups
                    // are never linked; if no group holds it, no navigation hotspot is added.
                    foreach (var grp in groups.Groups)
                    {
                        if (grp.Files.FirstOrDefault(f => f.ID == id) != null) { group = grp; break; }
                    }
                    if (group != null)
                    {
                        foreach (var fl in group.Files)
                        {
                            // The scan itself is skipped, as is any candidate whose position
                            // cannot be read.
                            if (fl.ID != id)
                            {
                                var curX = 0.0;
                                var curY = 0.0;
                                var curZ = 0.0;
                                if (Engine.ReadPos(Path.Combine(Path.GetDirectoryName(mainURL), "panos", fl.ID.ToString()), ref curX, ref curY, ref curZ))
                                {
                                    // Candidates whose height differs by more than 1.35 are
                                    // skipped, so only scans of about the same level are linked.
                                    if (Math.Abs(posZ - curZ) > Const.TRANSITION_HEIGHT) { continue; }
                                    var curPos = new Vector3(curX, curY, curZ);
                                    // Distance is measured in (x, y, z) space, so the height
                                    // difference adds to the ground distance.
                                    distances.Add(new Tuple<double, FileEntry, Vector3>(Vector3.Distance(curPos, new Vector3(posX, posY, posZ)), fl, curPos));
                                }
                            }
                        }
                    }
                    // n counts placed links only, so names run scenenav_{id}_0, scenenav_{id}_1
                    // and on without gaps.
                    var n = 0;
                    // Ascending distance lets the nearest candidate in each direction claim its
                    // sector first and block farther ones; OrderBy is stable, so equal distances
                    // keep group order.
                    distances = distances.OrderBy(e => e.Item1).ToList();
                    var done = new List<Tuple<double, FileEntry, Vector3>>();
                    foreach (var d in distances)
                    {
                        var dist = new Vector3d(posX - d.Item3.X, posY - d.Item3.Y, 0);
                        // The horizontal bearing to the candidate in degrees, shifted by 180
                        // so the hotspot points towards the other scan and not away from it.
                        var bearing = 180 + Mathematics.RadianToDegree(dist.AngleTo(axisY, axisZ));
                        var sectorTaken = false;
                        foreach (var t in done)
                        {
                            dist = new Vector3d(posX - t.Item3.X, posY - t.Item3.Y, 0);
                            // A candidate within 22.5 degrees of a link already placed is dropped.
                            // This gives at most about 16 links, one per sector, each to the
                            // nearest scan.
                            // The difference is taken round the circle, so bearings either side of
                            // due south (bearing near 180 and near 540) are neighbours too.
                            var diff = Math.Abs(180 + Mathematics.RadianToDegree(dist.AngleTo(axisY, axisZ)) - bearing) % 360;
                            // Example: a placed bearing of 350 and a candidate at 10 give |350 -
                            // 10| % 360 = 340, and Math.Min(340, 20) = 20 is what is tested
                            // against Const.TRANSITION_H_ANGLE.
                            if (Math.Min(diff, 360 - diff) < Const.TRANSITION_H_ANGLE) { sectorTaken = true; break; }
                        }
                        if (!sectorTaken)
                        {
                            done.Add(d);
                            dist = new Vector3d(posX - d.Item3.X, posY - d.Item3.Y, posZ - d.Item3.Z);
                            // The vertical angle comes from the ground distance against the
                            // height difference, so nearer or higher scans give steeper hotspots.
                            var angle = new Vector3d(dist.Norm, 0, posZ - d.Item3.Z);
                            // The tooltip is the target's file name, and the click script receives
                            // the target's ID, not its scene number.
                            node.AppendChild(AddNavigationHotspot(String.Format("scenenav_{0}_{1}", id, n), d.Item2.ID, bearing, Mathematics.RadianToDegree(angle.AngleTo(axisX, axisY)), d.Item2.FileName));
                            n++;
                        }
                    }
                }
            }
            // Every scene gets the same view: looking at 0/0 with a field of view of 120, limited
            // to 5 through 140, MFOV type, maxpixelzoom 16 and limitview auto.
            var view = doc.CreateNode(XmlNodeType.Element, "view", "");
            var view_hlookat = doc.CreateAttribute("hlookat");
            var view_vlookat = doc.CreateAttribute("vlookat");
            var view_fovtype = doc.CreateAttribute("fovtype");
            var view_maxpixelzoom = doc.CreateAttribute("maxpixelzoom");
            var view_fovmin = doc.CreateAttribute("fovmin");
            var view_fovmax = doc.CreateAttribute("fovmax");
            var view_fov = doc.CreateAttribute("fov");
            var view_limitview = doc.CreateAttribute("limitview");
            view_hlookat.InnerText = "0.0";
            view_vlookat.InnerText = "0.0";
            view_fovtype.InnerText = "MFOV";
            view_maxpixelzoom.InnerText = "16.0";
            view_fovmin.InnerText = "5";
            view_fovmax.InnerText = "140";
            view_limitview.InnerText = "auto";
            view_fov.InnerText = "120";
            view.Attributes.Append(view_hlookat);
            view.Attributes.Append(view_vlookat);
            view.Attributes.Append(view_fovtype);
            view.Attributes.Append(view_fov);
            view.Attributes.Append(view_maxpixelzoom);
            view.Attributes.Append(view_fovmin);
            view.Attributes.Append(view_fovmax);
            view.Attributes.Append(view_limitview);
            node.AppendChild(view);
            var preview = doc.CreateNode(XmlNodeType.Element, "preview", "");
            var a_url = doc.CreateAttribute("url");
            a_url.InnerText = Path.Combine(path, "preview.jpg");
            preview.Attributes.Append(a_url);
            node.AppendChild(preview);
            // All scenes share the sphere image ..\background.png; only preview and hotspot images
            // vary by id.
            var image = doc.CreateNode(XmlNodeType.Element, "image", "");
            var sphere = doc.CreateNode(XmlNodeType.Element, "sphere", "");
            var s_url = doc.CreateAttribute("url");
            s_url.InnerText = @"..\background.png";
            sphere.Attributes.Append(s_url);
            image.AppendChild(sphere);
            node.AppendChild(image);
            // A repeated sceneNumber yields two scenes with the same name.
            doc.DocumentElement.AppendChild(node);
        }

        /// <summary>
        /// Returns the val of the first child of the first node matching the XPath nodeName whose
        /// var equals attrib, or "0" if none does. The XPath must match, and every child must carry
        /// a var attribute, or a NullReferenceException follows. Example: after AddVariable("x",
        /// "5") on a krpano root, GetAttributeVal("krpano", "x") gives "5".
        /// </summary>
        public string GetAttributeVal(string nodeName, string attrib)
        {
            foreach (XmlNode node in doc.SelectSingleNode(nodeName).ChildNodes)
            {
                if (node.Attributes["var"].Value == attrib) { return node.Attributes["val"].Value; }
            }
            return @"0";
        }

        /// <summary>
        /// Only a hotspot directly under the krpano root matches, so hotspots AddScene nests in
        /// scene elements are never found; with none, the result is "/".
        /// </summary>
        public string GetScenePath()
        {
            var sel = doc.SelectSingleNode("krpano/hotspot");
            if (sel == null) { return "/"; }
            return sel.Attributes["url"].InnerText;
        }

        /// <summary>
        /// Returns the node unattached for the caller to append; ath and atv are formatted with a
        /// fixed NumberFormatInfo instead of the current culture.
        /// </summary>
        private XmlNode AddHotspot(string name, double ath, double atv, string url)
        {
            var spot = doc.CreateNode(XmlNodeType.Element, "hotspot", "");
            var s_name = doc.CreateAttribute("name");
            var s_ath = doc.CreateAttribute("ath");
            var s_atv = doc.CreateAttribute("atv");
            var s_url = doc.CreateAttribute("url");
            var s_style = doc.CreateAttribute("style");
            s_name.InnerText = name;
            s_ath.InnerText = ath.ToString(NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            s_atv.InnerText = atv.ToString(NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            s_url.InnerText = url;
            s_style.InnerText = "cubeface";
            spot.Attributes.Append(s_name);
            spot.Attributes.Append(s_ath);
            spot.Attributes.Append(s_atv);
            spot.Attributes.Append(s_url);
            spot.Attributes.Append(s_style);
            return spot;
        }

        private XmlNode AddNavigationHotspot(string name, int navto, double ath, double atv, string tooltip)
        {
            var spot = doc.CreateNode(XmlNodeType.Element, "hotspot", "");
            var s_name = doc.CreateAttribute("name");
            var s_ath = doc.CreateAttribute("ath");
            var s_atv = doc.CreateAttribute("atv");
            var s_url = doc.CreateAttribute("url");
            var s_style = doc.CreateAttribute("style");
            var s_onclick = doc.CreateAttribute("onclick");
            var s_tooltip = doc.CreateAttribute("tooltip");
            s_name.InnerText = name;
            s_ath.InnerText = ath.ToString(NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            s_atv.InnerText = atv.ToString(NumericHelper.NumberFormatInfoDecimalSeparatorPoint);
            s_url.InnerText = @"..\svg\hotspot.svg";
            s_style.InnerText = "tooltip";
            // For navto 7 the script builds the text scene_id_7, reads the variable of that name,
            // prefixes scene_ to its value and loads that scene keeping the look direction, so the
            // document must define scene_id_7, e.g. AddVariable("scene_id_7", "3") for scene_3.
            s_onclick.InnerText = String.Format("txtadd(scenenamevar, scene_id_, {0});", navto) +
                "copy(scenename, get(scenenamevar));" +
                "txtadd(targetscene, scene_, get(scenename));" +
                "loadscene(get(targetscene), null, MERGE|KEEPLOOKAT);";
            s_tooltip.InnerText = tooltip;
            spot.Attributes.Append(s_name);
            spot.Attributes.Append(s_ath);
            spot.Attributes.Append(s_atv);
            spot.Attributes.Append(s_url);
            spot.Attributes.Append(s_style);
            spot.Attributes.Append(s_tooltip);
            spot.Attributes.Append(s_onclick);
            return spot;
        }

        /// <summary>
        /// After sorting by ScanZ, a scan joins the current floor while at most 2.7 above that
        /// floor's lowest scan, else it opens a new floor. Example: heights 0, 1, 2.7, 3.0, 5.8
        /// give {0, 1, 2.7}, {3.0}, {5.8}, as 5.8 exceeds 3.0 + 2.7. An empty list gives no floors;
        /// the caller's list stays unsorted.
        /// </summary>
        private static List<List<Scan>> GetFloors(List<Scan> scans)
        {
            var ret = new List<List<Scan>>();
            scans = scans.OrderBy(x => x.ScanZ).ToList();
            float height = 0;
            var current = -1;
            if (scans.Count > 0) { height = scans[0].ScanZ; }
            foreach (var k in scans)
            {
                // current is -1 only before the first scan, so the first scan always opens a
                // floor.
                if (k.ScanZ <= height + 2.7 && current != -1) { ret[current].Add(k); continue; }
                current++;
                height = k.ScanZ;
                ret.Add(new List<Scan>());
                ret[current].Add(k);
            }
            return ret;
        }
    }
}
