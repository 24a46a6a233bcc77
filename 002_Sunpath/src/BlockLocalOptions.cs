/*
 * Merges the option values of one or more Sunpath block references into a single set for display.
 * Each value has an option_status: empty after ClearValues, value after the first load, and varies
 * once a later block disagrees. LoadValues reads the OPCJE bit mask, the NR_POM attribute and the
 * dynamic properties of one block, turning raw property values into angles and heights through
 * owner.CurrentBlockStates[id], so that entry must exist. ShowValues then pushes the merged state
 * to a SunpathControl, converting angles to clock times through the owner.
 */
namespace Sunpath
{
    using System;
    using Gssoft.Gscad.DatabaseServices;

    internal class BlockLocalOptions
    {
        /// <summary>
        /// Supplies the per-block states, the angle-to-hour conversion and the scale start and end
        /// hours.
        /// </summary>
        private readonly Sunpath owner;
        internal double start_angle_1;
        internal double end_angle_1;
        internal double start_angle_2;
        internal double end_angle_2;
        internal double height_1;
        internal double height_2;
        internal string nr_pom;
        internal bool lock_1;
        internal bool lock_2;
        internal bool second_time;
        /// <summary>
        /// Reset to true by ClearValues and set to false by LoadValues. Once false, it stays false
        /// until the next ClearValues, so a single block can disable it for the whole merged set.
        /// </summary>
        internal bool second_time_enabling_possible;
        internal bool second_building;

        internal option_status start_angle_1_status;
        internal option_status end_angle_1_status;
        internal option_status start_angle_2_status;
        internal option_status end_angle_2_status;
        internal option_status height_1_status;
        internal option_status height_2_status;
        internal option_status lock_1_status;
        internal option_status lock_2_status;
        internal option_status second_time_status;
        internal option_status second_building_status;
        /// <summary>
        /// Bits of the integer stored in the OPCJE attribute. For example, 25 = 1 + 8 + 16 means a
        /// second time period plus both locks, without a second building.
        /// </summary>
        internal const int option_second_time_v = 1;
        internal const int option_second_building_v = 2;
        internal const int option_lock_1_v = 8;
        internal const int option_lock_2_v = 16;

        internal BlockLocalOptions(Sunpath s)
        {
            owner = s;
        }

        /// <summary>
        /// Only the statuses of lock_1, lock_2, second_time and second_building are reset, because
        /// Load overwrites the value whenever its status is empty.
        /// </summary>
        internal void ClearValues()
        {
            start_angle_1 = 0;
            start_angle_1_status = option_status.empty;
            end_angle_1 = 0;
            end_angle_1_status = option_status.empty;
            start_angle_2 = 0;
            start_angle_2_status = option_status.empty;
            end_angle_2 = 0;
            end_angle_2_status = option_status.empty;
            height_1 = 0;
            height_1_status = option_status.empty;
            height_2 = 0;
            height_2_status = option_status.empty;
            lock_1_status = option_status.empty;
            lock_2_status = option_status.empty;
            second_time_status = option_status.empty;
            second_time_enabling_possible = true;
            second_building_status = option_status.empty;
            nr_pom = "";
        }

        internal void LoadValues(Transaction acTrans, ObjectId id)
        {
            // Objects that are not block references, or blocks with another name, add nothing.
            DBObject o = acTrans.GetObject(id, OpenMode.ForRead);

            if (o is BlockReference)
            {
                BlockReference br = o as BlockReference;
                string cb_name = br.Name;

                // A dynamic block whose properties were changed refers to an anonymous record, so
                // the name is taken from the dynamic definition so that it still matches
                // BLOCK_NAME.
                if (!br.AnonymousBlockTableRecord.IsNull)
                {
                    cb_name = ((BlockTableRecord)br.DynamicBlockTableRecord.
                        GetObject(OpenMode.ForRead)).Name;
                }

                if (cb_name == Sunpath.BLOCK_NAME)
                {
                    // Per-block flags that together decide whether this block blocks enabling the
                    // second time.
                    bool int_we_time_restriction = false;
                    bool int_budynekniezam = false;
                    foreach (ObjectId aid in br.AttributeCollection)
                    {
                        AttributeReference attRef = (AttributeReference)acTrans.GetObject(aid, OpenMode.ForRead);

                        switch (attRef.Tag)
                        {
                            case "OPCJE":
                                // If the OPCJE text is not an integer, the four bit options keep
                                // their merged state for this block.
                                if (int.TryParse(attRef.TextString, out int options_bits))
                                {
                                    Load(ref second_time, ref second_time_status,
                                        (options_bits & option_second_time_v) > 0);

                                    if ((options_bits & option_second_time_v) == 0)
                                    {
                                        int_we_time_restriction = true;
                                    }

                                    Load(ref second_building, ref second_building_status,
                                        (options_bits & option_second_building_v) > 0);


                                    Load(ref lock_1, ref lock_1_status,
                                        (options_bits & option_lock_1_v) > 0);

                                    Load(ref lock_2, ref lock_2_status,
                                        (options_bits & option_lock_2_v) > 0);
                                }
                                break;

                            case "NR_POM":
                                nr_pom = attRef.TextString;
                                break;
                        }
                    }

                    // Property names must match exactly; any other property is ignored.
                    foreach (DynamicBlockReferenceProperty prop in br.DynamicBlockReferencePropertyCollection)
                    {
                        switch (prop.PropertyName)
                        {
                            case "Obr. wskazówki czas pocz I":
                                Load(ref start_angle_1, ref start_angle_1_status,
                                    owner.CurrentBlockStates[id].AngleStartFromRaw((double)prop.Value));
                                break;
                            case "Obr. wskazówki czas kon I":
                                Load(ref end_angle_1, ref end_angle_1_status,
                                    owner.CurrentBlockStates[id].AngleEndFromRaw((double)prop.Value));
                                // True when this block's first end hour is earlier than the hour
                                // for 90 degrees minus 10 minutes (0.5 / 3 h). For example, if 90
                                // degrees maps to 12.0 h, the threshold is about 11:50.
                                int_budynekniezam = (Sunpath.AngleToHour(owner.CurrentBlockStates[id].
                                    AngleEndFromRaw((double)prop.Value), owner) <
                                    (Sunpath.AngleToHour(90.0D, owner) - 0.5D / 3.0D));
                                break;
                            case "Obr. wskazówki czas pocz II":
                                Load(ref start_angle_2, ref start_angle_2_status,
                                    owner.CurrentBlockStates[id].AngleStartFromRaw((double)prop.Value));
                                break;
                            case "Obr. wskazówki czas kon II":
                                Load(ref end_angle_2, ref end_angle_2_status,
                                    owner.CurrentBlockStates[id].AngleEndFromRaw((double)prop.Value));
                                break;
                            case "Długość cienia 1":
                                Load(ref height_1, ref height_1_status,
                                    owner.CurrentBlockStates[id].HeightFromRaw((double)prop.Value));
                                break;
                            case "Długość cienia 2":
                                Load(ref height_2, ref height_2_status,
                                    owner.CurrentBlockStates[id].HeightFromRaw((double)prop.Value));
                                break;
                        }
                    }

                    // Blocks without a second time whose first period ends at or after the
                    // threshold disallow enabling the second time.
                    if (int_we_time_restriction && !int_budynekniezam)
                    {
                        second_time_enabling_possible = false;
                    }
                }
            }
        }

        internal void ShowValues(SunpathControl control)
        {
            if (control == null)
            {
                return;
            }

            switch (start_angle_1_status)
            {
                case option_status.empty:
                    // Empty and varies both send a default DateTime and leave it to the control to
                    // act on the status.
                    control.ShowStartHour1(start_angle_1_status, new DateTime());
                    break;
                case option_status.value:
                    // Hours are converted to whole seconds (the long cast drops fractions) and
                    // then to ticks, so only the time of day matters. For example, 13.5 h gives
                    // 48600 s and a time of 13:30:00.
                    DateTime dt1 = new((long)(Sunpath.AngleToHour(start_angle_1, owner) * 60 * 60) * TimeSpan.TicksPerSecond);
                    control.ShowStartHour1(start_angle_1_status, dt1);
                    break;
                case option_status.varies:
                    control.ShowStartHour1(start_angle_1_status, new DateTime());
                    break;
            }

            switch (end_angle_1_status)
            {
                case option_status.empty:
                    control.ShowEndHour1(end_angle_1_status, new DateTime());
                    break;
                case option_status.value:
                    DateTime dt2 = new((long)(Sunpath.AngleToHour(end_angle_1, owner) * 60 * 60) * TimeSpan.TicksPerSecond);
                    control.ShowEndHour1(end_angle_1_status, dt2);
                    break;
                case option_status.varies:
                    control.ShowEndHour1(end_angle_1_status, new DateTime());
                    break;
            }

            // When several blocks differ, second_time still holds the first loaded block's bit,
            // because Load only assigns while the status is empty.
            if (second_time)
            {
                switch (start_angle_2_status)
                {
                    case option_status.empty:
                        control.ShowStartHour2(start_angle_2_status, new DateTime());
                        break;
                    case option_status.value:
                        DateTime dt1 = new((long)(Sunpath.AngleToHour(start_angle_2, owner) * 60 * 60) * TimeSpan.TicksPerSecond);
                        control.ShowStartHour2(start_angle_2_status, dt1);
                        break;
                    case option_status.varies:
                        control.ShowStartHour2(start_angle_2_status, new DateTime());
                        break;
                }

                switch (end_angle_2_status)
                {
                    case option_status.empty:
                        control.ShowEndHour2(end_angle_2_status, new DateTime());
                        break;
                    case option_status.value:
                        DateTime dt2 = new((long)(Sunpath.AngleToHour(end_angle_2, owner) * 60 * 60) * TimeSpan.TicksPerSecond);
                        control.ShowEndHour2(end_angle_2_status, dt2);
                        break;
                    case option_status.varies:
                        control.ShowEndHour2(end_angle_2_status, new DateTime());
                        break;
                }
            }
            else
            {
                // Without a second period, the stored statuses are passed with default times.
                control.ShowStartHour2(start_angle_2_status, new DateTime());
                control.ShowEndHour2(end_angle_2_status, new DateTime());
            }

            // A height that is missing or differs between blocks is shown as 0.
            switch (height_1_status)
            {
                case option_status.empty:
                case option_status.varies:
                    control.ShowHeight(1, 0);
                    break;
                case option_status.value:
                    control.ShowHeight(1, height_1);
                    break;
            }

            switch (height_2_status)
            {
                case option_status.empty:
                case option_status.varies:
                    control.ShowHeight(2, 0);
                    break;
                case option_status.value:
                    control.ShowHeight(2, height_2);
                    break;
            }

            // Sun time needs single values for the first period, and for the second period only
            // when it is used. The second-period hours are passed in either case together with the
            // second_time flag.
            if ((start_angle_1_status == option_status.value) && (end_angle_1_status == option_status.value) &&
                (!second_time || ((start_angle_2_status == option_status.value) && (end_angle_2_status == option_status.value))))
            {
                string sunTime = Suntime.CalculateSunTimeString(Sunpath.AngleToHour(start_angle_1, owner),
                    Sunpath.AngleToHour(end_angle_1, owner), Sunpath.AngleToHour(start_angle_2, owner),
                    Sunpath.AngleToHour(end_angle_2, owner), second_time, owner.GetScaleStartHour(),
                    owner.GetScaleEndHour());

                control.SetSunTime(sunTime);
            }
            else
            {
                // DateTime.MinValue is passed when any required time is empty or varies.
                control.SetSunTime(DateTime.MinValue);
            }

            // nr_pom has no status, so the last block loaded wins.
            control.SetApartmentNo(nr_pom);
            // The control reads the option fields and statuses straight from this object.
            control.ShowOptions(this);
        }

        /// <summary>
        /// Merge rule shared by every option. For example, heights 3, 3 and 4 from three blocks
        /// give value 3, then value 3, then varies. Varies stays until ClearValues, and comparison
        /// uses object Equals, so doubles must match exactly.
        /// </summary>
        private void Load<T>(ref T v, ref option_status stat, T value)
        {
            if (stat == option_status.empty)
            {
                v = value;
                stat = option_status.value;
            }
            else
            {
                if ((stat == option_status.value) && !Equals(v, value))
                {
                    stat = option_status.varies;
                }
            }
        }
    }
}
