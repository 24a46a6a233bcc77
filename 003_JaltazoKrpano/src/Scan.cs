/*
 * Plain data record of one scan: index, name, Guid text, an x/y/z position, four rotation
 * components and a heading angle; XML.GetFloors groups scans into floors by ScanZ.
 */
using System;
using Jaltazo.Common.Geometry;
using Jaltazo.Common.CityGML;
using Jaltazo.Common.Data;

namespace Jaltazo.Krpano
{
    public class Scan
    {
        public int Index { get; set; }
        public string Name { get; set; }
        public string Guid { get; set; }
        public float ScanX { get; set; }
        public float ScanY { get; set; }
        public float ScanZ { get; set; }
        public float ScanRotW { get; set; }
        public float ScanRotX { get; set; }
        public float ScanRotY { get; set; }
        public float ScanRotZ { get; set; }
        public double HeadingAngle { get; set; }
    }
}
