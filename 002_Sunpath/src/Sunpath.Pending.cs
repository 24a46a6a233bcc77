using System;
using System.Collections.Generic;
using Gssoft.Gscad.DatabaseServices;

// TEMPORARY: the members of issue 8 (buildings, shadows, maps) until Sunpath.Shadows.cs,
// Shadow.cs and ShadowsOptionsDlg.cs land; the issue-8 work deletes this file.
namespace Sunpath
{
    internal partial class Sunpath
    {
        internal Dictionary<ObjectId, double> CurrentBuildings = new Dictionary<ObjectId, double>();
        internal double selectedBuildingsHeight = 0;

        internal void LoadSelectedBuildings(Transaction tr, ObjectId[] selected)
        {
            CurrentBuildings.Clear();
            selectedBuildingsHeight = 0;
        }

        internal void SetShadowBuildingHeight(string text) { throw new NotImplementedException(); }
        internal void MakeBuilding() { throw new NotImplementedException(); }
        internal void RemoveBuilding() { throw new NotImplementedException(); }
        internal void InsertMultiplePolyShadowsGUI() { throw new NotImplementedException(); }
        internal void InsertMultiplePolyShadowsMapGUI() { throw new NotImplementedException(); }
        internal void RemoveMaps() { throw new NotImplementedException(); }
        internal void InsertTriangles() { throw new NotImplementedException(); }
    }

    internal class Shadow
    {
        internal static void test12() { throw new NotImplementedException(); }
        internal static void test15() { throw new NotImplementedException(); }
        internal static void test16() { throw new NotImplementedException(); }
        internal static void test17() { throw new NotImplementedException(); }
        internal static void test18() { throw new NotImplementedException(); }
    }

    internal class ShadowsOptionsDlg : System.Windows.Forms.Form
    {
    }
}
