/*
 * Keeps the settings of one dynamic block reference (two angles in degrees, a height and the
 * window sizes), reads them from the block's dynamic properties and writes the angles and height
 * back. Angles are stored on the block in radians, and lengths are scaled by
 * environment.wspolczynnik_konwersji_skali, so the Sunpath must be set before any conversion.
 * CompareAndCorrect checks this state against another one and, if they differ, lets CorrectAngles
 * fold and clamp the angles to limits derived from the window size.
 */
using System;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using Sunpath.Properties;

namespace Sunpath.Occultation
{
    internal class BlockState
    {
        /// <summary>
        /// Supplies wspolczynnik_konwersji_skali for the length conversions, so it is assigned
        /// before SetDefault or Load in both constructors.
        /// </summary>
        private Sunpath environment;

        /// <summary>
        /// Held in degrees; values read from radians are rounded to six decimals.
        /// </summary>
        internal double angle_1;
        internal double angle_2;
        /// <summary>
        /// Window sizes are only read from the block and used by CorrectAngles; SetBlock never
        /// writes them back.
        /// </summary>
        internal double win_height;
        internal double win_width;
        internal double height;

        internal BlockState(Sunpath sunpath)
        {
            environment = sunpath;
            // wartości defaultowe
            SetDefault();
        }

        internal BlockState(BlockReference br, Transaction acTrans, Sunpath sunpath)
        {
            environment = sunpath;
            // A property that is missing or not a double leaves its field at zero, because this
            // path does not call SetDefault.
            Load(br, acTrans);
        }

        internal void SetDefault()
        {
            // Defaults are angle_1 0°, angle_2 60° and a height of 5 converted from meters; with a
            // factor of 0.001 the height becomes 5000.
            SetAngle(0, 0, false);
            SetAngle(1, 60, false);
            SetHeight(5, true);
        }

        private void Load(BlockReference br, Transaction acTrans)
        {
            foreach (DynamicBlockReferenceProperty Dbrp in br.DynamicBlockReferencePropertyCollection)
            {
                if (Dbrp.Value is double)
                {
                    switch (Dbrp.PropertyName)
                    {
                        case "Obrót 1":
                            angle_1 = AngleFromRaw((double) Dbrp.Value);
                            break;
                        case "Obrót 2":
                            angle_2 = AngleFromRaw((double) Dbrp.Value);
                            break;
                        case "Wysokość_przesłaniania":
                            height = (double) Dbrp.Value;
                            break;
                        case "Długość_okna":
                            win_height = (double) Dbrp.Value;
                            break;
                        case "Głębokość_okna":
                            win_width = (double) Dbrp.Value;
                            break;
                    }
                }
            }
        }

        internal void SetBlock(BlockReference br, Transaction acTrans)
        {
            foreach (DynamicBlockReferenceProperty Dbrp in br.DynamicBlockReferencePropertyCollection)
            {
                double v;
                switch (Dbrp.PropertyName)
                {
                    case "Obrót 1":
                        v = AngleToRaw(angle_1);
                        // A value is written only when the stored one is a double and differs
                        // exactly, so unchanged properties stay untouched; other property names
                        // are skipped.
                        if (Dbrp.Value is double && v != (double) Dbrp.Value)
                        {
                            Dbrp.Value = v;
                        }

                        break;
                    case "Obrót 2":
                        v = AngleToRaw(angle_2);
                        if (Dbrp.Value is double && v != (double) Dbrp.Value)
                        {
                            Dbrp.Value = v;
                        }

                        break;
                    case "Wysokość_przesłaniania":
                        v = height;
                        if (Dbrp.Value is double && v != (double) Dbrp.Value)
                        {
                            Dbrp.Value = v;
                        }

                        break;
                }
            }
        }

        internal void ShowValues()
        {
            Sunpath.Control.SetHeight(3, GetHeightInMeters());
        }

        internal double GetHeightInMeters()
        {
            return LengthToMeters(height);
        }

        internal void SetAngle(int which, double v_angle, bool is_raw)
        {
            // A which of 0 sets angle_1 and 1 sets angle_2; any other value changes nothing.
            // is_raw marks a radian input.
            switch (which)
            {
                case 0:
                    angle_1 = is_raw ? AngleFromRaw(v_angle) : v_angle;
                    break;
                case 1:
                    angle_2 = is_raw ? AngleFromRaw(v_angle) : v_angle;
                    break;
            }
        }

        internal void SetHeight(double v_height, bool is_meters)
        {
            height = is_meters ? LengthFromMeters(v_height) : v_height;
        }

        double LengthToMeters(double length)
        {
            // height in DWG
            return length * environment.wspolczynnik_konwersji_skali;
        }

        /// <summary>
        /// Divides by the factor and rounds to six decimals, so a round trip through LengthToMeters
        /// can differ slightly from the input.
        /// </summary>
        double LengthFromMeters(double length)
        {
            // height in meters
            return Math.Round(length / environment.wspolczynnik_konwersji_skali, 6);
        }

        double AngleToRaw(double angleDeg)
        {
            return (angleDeg * Math.PI / 180);
        }

        double AngleFromRaw(double angleRad)
        {
            return Math.Round(angleRad * 180 / Math.PI, 6);
        }

        /// <summary>
        /// Compares exactly on the window sizes and both angles, not on height; any difference runs
        /// CorrectAngles on this instance.
        /// </summary>
        internal void CompareAndCorrect(BlockState bstate)
        {
            if ((win_height != bstate.win_height) ||
                (win_width != bstate.win_width) ||
                (angle_1 != bstate.angle_1) ||
                (angle_2 != bstate.angle_2))
            {
                CorrectAngles();
            }
        }

        private void CorrectAngles()
        {
            // Folds angle_1 into angle_2 so that angle_1 ends at 0, e.g. angle_1 30 and angle_2
            // 350 give angle_2 20.
            if (angle_1 != 0)
            {
                angle_2 = (angle_2 + angle_1) % 360;
                angle_1 = 0;
            }

            // A window height of zero or less is replaced by 1, so the division below has a
            // positive divisor.
            if (win_height <= 0)
            {
                win_height = 1;
            }

            // arctangS is atan(2·width/height) in degrees and arctangS2 is 120 minus it; width 1
            // and height 2 give 45 and 75.
            double arctangS = Math.Atan(win_width * 2 / win_height) * 180 / Math.PI;
            double arctangS2 = 180 - arctangS -
                               60; // 60 - max_topangle_ction  // szerokość wycięcia // 2 x szerokość okna // wysokość okna

            angle_2 = (angle_2 + angle_1) % 360;
            // This range is non-empty only when arctangS exceeds 60: width 2 and height 1 give
            // 75.96 and 44.04, and angle_2 50 becomes 75.96 while 70 becomes 44.04.
            if ((angle_2 < arctangS) && (angle_2 > arctangS2))
            {
                if (angle_2 > 60)
                {
                    angle_2 = arctangS2;
                }
                else
                {
                    angle_2 = arctangS;
                }
            }
            else if ((angle_2 < arctangS) || (angle_2 > 240))
            {
                // A value below arctangS or above 240 goes to arctangS; with limits 45 and 75,
                // angle_2 30 becomes 45, while 100 reaches the next branch and becomes 75.
                angle_2 = arctangS;
            }
            else if (angle_2 > arctangS2)
            {
                angle_2 = arctangS2;
            }
        }
    }
}
