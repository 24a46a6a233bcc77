/*
 * Holds the colour palettes used for maps and contour sets, along with the current choice for
 * each. Fixed standard arrays sit beside user-edited gray arrays and gradient arrays that
 * ColorHelpers computes from one or two base colours; map sets have ten colours and contour sets
 * eleven. Callers choose a palette with the ColorSet enum through GetMapColors or
 * GetContourColors. Recalculate has to run after a base colour changes so the cached gradients
 * follow it. The user contour colours, the saturated map base colour and both selection indices
 * are saved and restored through RegistryHelpers.
 */
using PL.Symeza;
using System;
using System.Drawing;

namespace Sunpath
{
    /// <summary>
    /// static class containing predefined color sets for maps and contour sets
    /// </summary>
    internal class SPColors
    {
        /// <summary>
        /// Base colours for the gradients: UDS feeds the saturated gradient, and UDG1 and UDG2 are
        /// the two ends of the RGB gradient. Of these six fields, only userDefinedMapColorUDS is
        /// persisted.
        /// </summary>
        internal static Color userDefinedMapColorUDS = Color.FromArgb(0, 0, 255);
        internal static Color userDefinedMapColorUDG1 = Color.FromArgb(255, 255, 0);
        internal static Color userDefinedMapColorUDG2 = Color.FromArgb(0, 0, 255);

        internal static Color userDefinedContourColorUDS = Color.FromArgb(0, 0, 255);
        internal static Color userDefinedContourColorUDG1 = Color.FromArgb(255, 255, 0);
        internal static Color userDefinedContourColorUDG2 = Color.FromArgb(0, 0, 255);

        /// <summary>
        /// current selection of map color set
        /// </summary>
        internal static int MapColorSet { get; set; }

        /// <summary>
        /// current selection of contour color set
        /// </summary>
        internal static int ContourColorSet { get; set; }

        /// <summary>
        /// Rebuilds all four gradient arrays from the current base colours. Without this call,
        /// GetMapColors keeps returning the old gradients, and GetContourColors keeps whatever it
        /// built first.
        /// </summary>
        internal static void Recalculate()
        {
            RecalculateMapColors(ColorSet.userDefinedSATgradient);
            RecalculateMapColors(ColorSet.userDefinedRGBgradient);
            RecalculateContourColors(ColorSet.userDefinedSATgradient);
            RecalculateContourColors(ColorSet.userDefinedRGBgradient);
        }

        // map color sets
        static Color[] mapColorsUDS = null;
        /// <summary>
        /// These stay null until RecalculateMapColors builds them, and GetMapColors returns them as
        /// they are.
        /// </summary>
        static Color[] mapColorsUDG = null;

        /// <summary>
        /// Built lazily by GetContourColors or eagerly by RecalculateContourColors.
        /// </summary>
        static Color[] contourColorsUDS = null;
        static Color[] contourColorsUDG = null;

        /// <summary>
        /// Ten fixed colours, one per band as noted on each entry.
        /// </summary>
        static Color[] mapColorsSTD = new Color[] {
            Color.FromArgb(255,255,100), // 0-60 bright yellow
            Color.FromArgb(255,225,100), // 70-120
            Color.FromArgb(255,180,000), // 130-180 
            Color.FromArgb(255,120,000), // 190-240
            Color.FromArgb(255, 60,000), // 250-300
            Color.FromArgb(255,000,000), // 310-360 bright red
            Color.FromArgb(215,000, 40), // 370-420 darker red
            Color.FromArgb(160,000,100), // 430-480
            Color.FromArgb(100,000,150), // 490-540 
            Color.FromArgb(000,000,200), // > 540 blue
        };

        /// <summary>
        /// Ten editable entries that start gray and change only through SetUDMapColor. Neither
        /// StoreColorSettings nor RestoreColorSettings touches them.
        /// </summary>
        static Color[] mapColorsUD = new Color[] {
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
        };

        /// <summary>
        /// Eleven hues, the same count as the contour gradients and the user contour array.
        /// </summary>
        static Color[] contourColorsSTD = new Color[] {
            Color.FromArgb(255,0,0), // red
            Color.FromArgb(255,127,0),  // orange
            Color.FromArgb(255,255,0), // yellow
            Color.FromArgb(127,255,0), // yellow-green
            Color.FromArgb(0,255,0), // green
            Color.FromArgb(0,255,127), // turquoise
            Color.FromArgb(0,255,255), // teal
            Color.FromArgb(0,127,255), // azure
            Color.FromArgb(0,0,255), // blue
            Color.FromArgb(127, 0, 255),// purple
            Color.FromArgb(255, 0, 255)}; // magenta

        /// <summary>
        /// MapColorSet and ContourColorSet are stored as plain ints, and the registry default "1"
        /// corresponds to userDefined here.
        /// </summary>
        internal enum ColorSet { standard = 0, userDefined = 1, userDefinedSATgradient = 2, userDefinedRGBgradient = 3 };

        /// <summary>
        /// Eleven editable contour colours that start gray, are set by SetUDContourColor and are
        /// saved and restored as a space-separated string.
        /// </summary>
        static Color[] contourColorsUD = new Color[] {
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
            Color.FromArgb(128,128,128),
        };

        /// <summary>
        /// Removes only the two colour entries. The selection indices under Options and the
        /// in-memory arrays are left unchanged.
        /// </summary>
        internal static void DeleteCustomColors()
        {
            RegistryHelpers.RemoveSettings("Colors", "UserMapColor");
            RegistryHelpers.RemoveSettings("Colors", "UserContourColors");
        }

        internal static void StoreColorSettings()
        {
            // Only the saturated-gradient map base colour is written. The RGB gradient ends are
            // not saved.
            string mapColor = ColorHelpers.ColorToRGBHexString(userDefinedMapColorUDS);
            RegistryHelpers.SaveSettings(@"Colors", "UserMapColor", mapColor);
            string contourColor = "";
            foreach (var c in GetContourColors(ColorSet.userDefined))
            {
                // Every colour is followed by a space. For eleven colours this gives eleven hex
                // strings with a trailing space, which Trim then drops.
                contourColor += ColorHelpers.ColorToRGBHexString(c) + " ";
            }
            RegistryHelpers.SaveSettings(@"Colors", "UserContourColors", contourColor.Trim()); // separated by single whitespace
            // The selection indices are written as decimal text and read back with
            // Convert.ToInt32.
            RegistryHelpers.SaveSettings(@"Options", "MapColorSet", MapColorSet.ToString());
            RegistryHelpers.SaveSettings(@"Options", "ContourColorSet", ContourColorSet.ToString());
        }

        internal static void RestoreColorSettings()
        {
            // If the setting is missing or fails to read, blue "#0000FF" is used.
            userDefinedMapColorUDS = ColorHelpers.ColorFromRGBHexString(RegistryHelpers.RestoreSettings(@"Colors", "UserMapColor", "#0000FF", giveDefaultOnError: true));
            string UserContourColors = RegistryHelpers.RestoreSettings(@"Colors", "UserContourColors", String.Empty, false);
            if (UserContourColors != String.Empty)
            {
                // Splits on a single space to match the format StoreColorSettings writes. The loop
                // indexes the eleven-element array, so more than eleven tokens throws here. Fewer
                // tokens leave the remaining entries as they were.
                string[] cs = UserContourColors.Split(' ');
                for (int i = 0; i < cs.Length; i++)
                {
                    contourColorsUD[i] = ColorHelpers.ColorFromRGBHexString(cs[i]);
                }
            }
            else
            {
                // With nothing stored, every user contour colour is reset to gray.
                for (int i = 0; i < contourColorsUD.Length; i++)
                {
                    contourColorsUD[i] = Color.FromArgb(128, 128, 128); // gray color by default
                }
            }

            // Both default to 1 (userDefined). Text that is not a number makes Convert.ToInt32
            // throw.
            MapColorSet = Convert.ToInt32(RegistryHelpers.RestoreSettings(@"Options", "MapColorSet", "1", giveDefaultOnError: true));
            ContourColorSet = Convert.ToInt32(RegistryHelpers.RestoreSettings(@"Options", "ContourColorSet", "1", giveDefaultOnError: true));
        }

        /// <summary>
        /// Only the two gradient sets are computed here. The standard and user-defined arrays are
        /// stored directly, so those cases do nothing. Map gradients have ten colours, matching
        /// mapColorsSTD.
        /// </summary>
        internal static void RecalculateMapColors(ColorSet colorSet)
        {
            switch (colorSet)
            {
                case ColorSet.userDefinedSATgradient:
                    mapColorsUDS = ColorHelpers.CreateSaturatedGradientHSL(10, userDefinedMapColorUDS, 10); // uses special grandient
                    break;
                case ColorSet.userDefinedRGBgradient:
                    mapColorsUDG = ColorHelpers.CreateRGBGradient(10, new Color[] { userDefinedMapColorUDG1, userDefinedMapColorUDG2, }); // simple gradient
                    break;
                case ColorSet.standard:
                case ColorSet.userDefined:
                default:
                    break;
            }
        }

        /// <summary>
        /// Same as the map version, but builds eleven colours to match contourColorsSTD.
        /// </summary>
        internal static void RecalculateContourColors(ColorSet colorSet)
        {
            switch (colorSet)
            {
                case ColorSet.userDefinedSATgradient:
                    contourColorsUDS = ColorHelpers.CreateSaturatedGradientHSL(11, userDefinedContourColorUDS, 10); // uses special grandient
                    break;
                case ColorSet.userDefinedRGBgradient:
                    contourColorsUDG = ColorHelpers.CreateRGBGradient(11, new Color[] { userDefinedContourColorUDG1, userDefinedContourColorUDG2, }); // simple gradient
                    break;
                case ColorSet.standard:
                case ColorSet.userDefined:
                default:
                    break;
            }
        }

        /// <summary>
        /// Returns the shared array itself, so writing into the result changes the palette for
        /// every caller. Any value outside the enum falls back to the standard set.
        /// </summary>
        internal static Color[] GetMapColors(ColorSet colorSet)
        {
            switch (colorSet)
            {
                case ColorSet.standard:
                    return mapColorsSTD;
                case ColorSet.userDefined:
                    return mapColorsUD;
                case ColorSet.userDefinedSATgradient:
                    return mapColorsUDS;
                case ColorSet.userDefinedRGBgradient:
                    return mapColorsUDG;
                default:
                    return mapColorsSTD;
            }
        }

        /// <summary>
        /// Unlike GetMapColors, this builds a missing gradient on first request, so it never
        /// returns null for the gradient sets.
        /// </summary>
        internal static Color[] GetContourColors(ColorSet colorSet)
        {
            switch (colorSet)
            {
                case ColorSet.standard:
                    return contourColorsSTD;
                case ColorSet.userDefined:
                    return contourColorsUD;
                case ColorSet.userDefinedSATgradient:
                    if (contourColorsUDS == null)
                    {
                        contourColorsUDS = ColorHelpers.CreateSaturatedGradientHSL(11, userDefinedContourColorUDS, 10); // uses special grandient
                    }
                    return contourColorsUDS;
                case ColorSet.userDefinedRGBgradient:
                    if (contourColorsUDG == null)
                    {
                        contourColorsUDG = ColorHelpers.CreateRGBGradient(11, new Color[] { userDefinedContourColorUDG1, userDefinedContourColorUDG2, }); // simple gradient
                    }
                    return contourColorsUDG;
                default:
                    return contourColorsSTD;
            }
        }

        /// <summary>
        /// Valid indices run from 0 to 9. An index such as 10 throws IndexOutOfRangeException,
        /// which is swallowed, so the call does nothing.
        /// </summary>
        internal static void SetUDMapColor(int colorIndex, Color c)
        {
            try
            {
                mapColorsUD[colorIndex] = c;
            }
            catch { };
        }

        /// <summary>
        /// Valid indices run from 0 to 10. Out-of-range indices are ignored in the same way as in
        /// SetUDMapColor.
        /// </summary>
        internal static void SetUDContourColor(int colorIndex, Color c)
        {
            try
            {
                contourColorsUD[colorIndex] = c;
            }
            catch { };
        }
    }
}
