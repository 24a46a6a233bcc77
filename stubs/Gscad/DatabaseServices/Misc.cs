// Stand-in for the GstarCAD .NET API, namespace Gssoft.Gscad.DatabaseServices: drawing units and
// their conversion, grips and the grip overrule.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Gssoft.Gscad.Geometry;
using Gssoft.Gscad.Runtime;

namespace Gssoft.Gscad.DatabaseServices
{
    /// <summary>Drawing units (the INSUNITS codes).</summary>
    public enum UnitsValue
    {
        Undefined = 0, Inches = 1, Feet = 2, Miles = 3, Millimeters = 4, Centimeters = 5, Meters = 6, Kilometers = 7,
        Microinches = 8, Mils = 9, Yards = 10, Angstroms = 11, Nanometers = 12, Microns = 13, Decimeters = 14,
        Dekameters = 15, Hectometers = 16, Gigameters = 17, Astronomical = 18, LightYears = 19, Parsecs = 20,
    }

    public static class UnitsConverter
    {
        private static double Meters(UnitsValue u)
        {
            switch (u)
            {
                case UnitsValue.Inches: return 0.0254;
                case UnitsValue.Feet: return 0.3048;
                case UnitsValue.Miles: return 1609.344;
                case UnitsValue.Millimeters: return 0.001;
                case UnitsValue.Centimeters: return 0.01;
                case UnitsValue.Meters: return 1;
                case UnitsValue.Kilometers: return 1000;
                case UnitsValue.Microinches: return 0.0254e-6;
                case UnitsValue.Mils: return 0.0254e-3;
                case UnitsValue.Yards: return 0.9144;
                case UnitsValue.Angstroms: return 1e-10;
                case UnitsValue.Nanometers: return 1e-9;
                case UnitsValue.Microns: return 1e-6;
                case UnitsValue.Decimeters: return 0.1;
                case UnitsValue.Dekameters: return 10;
                case UnitsValue.Hectometers: return 100;
                case UnitsValue.Gigameters: return 1e9;
                case UnitsValue.Astronomical: return 149597870700.0;
                case UnitsValue.LightYears: return 9460730472580800.0;
                case UnitsValue.Parsecs: return 30856775814913673.0;
                default: return 1;
            }
        }

        /// <summary>How many target units one source unit is (unitless counts as 1).</summary>
        public static double GetConversionFactor(UnitsValue from, UnitsValue to)
        {
            if (from == UnitsValue.Undefined || to == UnitsValue.Undefined) return 1;
            return Meters(from) / Meters(to);
        }
    }

    [Flags]
    public enum GetGripPointsFlags { GripPointsOnly = 1 }

    public class GripData : RXObject
    {
        /// <summary>
        /// The constructor and the GripPoint setter are internal, so only this stub can make grips;
        /// in the library, client code builds GripData and sets GripPoint itself for custom grips.
        /// </summary>
        internal GripData() { }
        public Point3d GripPoint { get; internal set; }
    }

    public class GripDataCollection : Collection<GripData>
    {
        internal GripDataCollection() { }
    }

    /// <summary>Changes the grips an entity shows; the base method gives the entity's own grips.</summary>
    public abstract class GripOverrule : Overrule
    {
        public virtual void GetGripPoints(Entity entity, GripDataCollection grips, double curViewUnitSize, int gripSize, Vector3d curViewDir, GetGripPointsFlags bitFlags)
        {
            entity.AddOwnGripPoints(grips);
        }
    }
}
