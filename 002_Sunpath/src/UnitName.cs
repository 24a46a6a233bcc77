/*
 * Registers a display name for each UnitsValue in the static Units dictionary. The static
 * constructor creates the dictionary and then builds 21 instances, and each constructor adds
 * itself to Units. Once the type is first used, the dictionary holds one name per listed unit.
 */
using System.Collections.Generic;
using Gssoft.Gscad.DatabaseServices;

namespace Sunpath
{
    internal class UnitName
    {
        internal static Dictionary<UnitsValue, UnitName> Units;

        internal string Name { get; set; }
        internal UnitsValue Value { get; set; }

        internal UnitName(string name, UnitsValue value)
        {
            Name = name;
            Value = value;
            // Registration happens inside the constructor, so Units must already exist; the static
            // constructor assigns it before it creates any instance.
            UpdateUnits(this);
        }

        void UpdateUnits(UnitName unitName)
        {
            // A second instance for a UnitsValue that is already listed replaces the earlier entry
            // instead of throwing on a duplicate key.
            if (Units.ContainsKey(unitName.Value))
            {
                Units[unitName.Value] = unitName;
                return;
            }
            Units.Add(unitName.Value, unitName);
        }

        public override string ToString()
        {
            // Returning Name makes any text formatting of the object show its display name.
            return Name;
        }

        static UnitName()
        {
            Units = new Dictionary<UnitsValue, UnitName>();
            new UnitName("Cale", UnitsValue.Inches);
            new UnitName("Stopy", UnitsValue.Feet);
            new UnitName("Mile", UnitsValue.Miles);
            new UnitName("Milimetry", UnitsValue.Millimeters);
            new UnitName("Centymetry", UnitsValue.Centimeters);
            new UnitName("Metry", UnitsValue.Meters);
            new UnitName("Kilometry", UnitsValue.Kilometers);
            new UnitName("Mikrocale", UnitsValue.Microinches);
            new UnitName("Mile (1/1000 cala)", UnitsValue.Mils);
            new UnitName("Jardy", UnitsValue.Yards);
            new UnitName("Angstremy", UnitsValue.Angstroms);
            new UnitName("Nanometry", UnitsValue.Nanometers);
            new UnitName("Mikrony", UnitsValue.Microns);
            new UnitName("Decymetry", UnitsValue.Decimeters);
            new UnitName("Dekametry", UnitsValue.Dekameters);
            new UnitName("Hektometry", UnitsValue.Hectometers);
            new UnitName("Gigametry", UnitsValue.Gigameters);
            new UnitName("Jednostki astronomiczne", UnitsValue.Astronomical);
            new UnitName("Lata świetlne", UnitsValue.LightYears);
            new UnitName("Parseki", UnitsValue.Parsecs);
            new UnitName("Bez jednostek", UnitsValue.Undefined);
        }
    }
}
