using System;
using System.Linq;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;
using PL.Symeza;
#if NOGCADAPP
#else
    using Gssoft.Gscad.EditorInput;
    using Gssoft.Gscad.Runtime;
    using Gssoft.Gscad.ApplicationServices;
    using Application = Gssoft.Gscad.ApplicationServices.Application;
#endif

namespace Sunpath
{
    internal class BlockState
    {
        Sunpath environment;
        internal const double min_angle = -90.0;
        internal const double max_angle = 90.0;
        internal double start_angle_1;
        internal double start_angle_2;
        internal double end_angle_1;
        internal double end_angle_2;
        internal double height_1;
        internal double height_2;
        internal string nr_pom;
        internal bool lock_1;
        internal bool lock_2;
		internal bool second_time;
		internal bool second_building;
        internal double north_rotation;

        internal BlockState(Sunpath sunpath)
        {
            environment = sunpath;
            SetDefault();
        }

        internal BlockState(BlockReference br, Transaction acTrans, Sunpath sunpath)
        {
            environment = sunpath;
            Load(br, acTrans);
        }
       
        internal void SetDefault()
        {
            double scale_start_time = Extensions.RoundHours(Sunpath.AngleToHour(min_angle, environment)+30.0/3600, Extensions.RoundTo.HalfHour);
            scale_start_time = Math.Max(scale_start_time, 7);
            double start_time_1 = scale_start_time;
            double end_time_1 = start_time_1 + 3;
            double scale_end_time = Extensions.RoundHours(Sunpath.AngleToHour(max_angle, environment)-30.0/3600, Extensions.RoundTo.HalfHour);
            double end_time_2 = scale_end_time;
            double start_time_2 = end_time_2 - 5.0 / 60;
            SetHour(0, start_time_1, false);
            SetHour(1, end_time_1, false);
            SetHour(2, start_time_2, false);
            SetHour(3, end_time_2, false);

			lock_1 = false;
			second_time = false;

            SetHeight(1, 10, false);

			second_building = false;

            north_rotation = 0;
		}

        internal void SetSecondTime(bool v)
        {
            if (!second_time && v)
            {
                second_time = v;
                double T_start = GetHour(0), T_end, T_end_orig;
                T_end_orig = T_end = GetHour(1);
                double N_start = environment.GetScaleStartHour();
                if (T_start < N_start)
                    T_start = N_start;
                if (T_end < N_start)
                    T_end = N_start;
                double delta_time = environment.min_czas_naslonecznienia/60 - (T_end - T_start);

                if (delta_time <= 30.0 / 3600)
                    delta_time = 5.0 / 60;
                double scale_end_time = environment.r_sundialMaxHour;
                bool lock_2_old = lock_2;
                lock_2 = false;
                SetHour(3, scale_end_time, false);
                SetHour(2, scale_end_time - 5.0 / 60, false);
                if (T_start >= scale_end_time-15.0/60)
                    SetHour(0, (scale_end_time-15.0/60), false);
                if (T_end >= scale_end_time - 10.0 / 60)
                    SetHour(1, (scale_end_time - 10.0 / 60), false);
                SetHour(2, (T_end_orig < T_end ? T_end : (T_end + 5.0 / 60)), true);
                SetHour(3, Math.Min((T_end_orig < T_end ? T_end : (T_end + 5.0 / 60)) + delta_time, scale_end_time), true);
                lock_2 = lock_2_old;
                return;
            }
            second_time = v;
        }

        internal void SetSecondBuilding(bool v)
        {
            second_building = v;
        }

        // 1: lock_1; 2: lock_2
        internal void SetLock(int which, bool v)
        {
            if (which == 1)
                lock_1 = v;
            else if (which == 2)
                lock_2 = v;
        }

        // 0: start1; 1: end1;  2: start2;  3: end2
        internal void SetHour(int which, double v_hour, bool verify=false)
        {
            double v_angle = Sunpath.HourToAngle(v_hour, environment);
            if (v_hour <= environment.r_sundialMinHour)
                v_angle = environment.r_sundialMinAngle;
            else if (v_hour >= environment.r_sundialMaxHour)
                v_angle = environment.r_sundialMaxAngle;
            if (verify)
            {
                SetAngle(which, v_angle, false);
                return;
            }
            if (which == 0)
                start_angle_1 = v_angle;
            else if (which == 2)
                start_angle_2 = v_angle;
            else if (which == 1)
                end_angle_1 = v_angle;
            else if (which == 3)
                end_angle_2 = v_angle;
        }

        internal double GetHour(int which)
        {
            // 0: start1; 1: end1;  2: start2;  3: end2
            switch (which)
            {
                case 0:
                    return RH(Sunpath.AngleToHour(start_angle_1, environment)); 
                case 1:
                    return RH(Sunpath.AngleToHour(end_angle_1, environment)); 
                case 2:
                    return RH(Sunpath.AngleToHour(start_angle_2, environment)); 
                case 3:
                    return RH(Sunpath.AngleToHour(end_angle_2, environment));
            }
            return 0;
        }

        static double RH(double t)
        {
            return t; 
        }

        static string H2HMS(double hours)
        {
            DateTime dateTime = Extensions.HourToDateTime(hours);
            return (dateTime.ToString("HH:mm:ss"));
        }

        static string H2HM(double hours)
        {
            DateTime dateTime = Extensions.HourToDateTime(hours);
            dateTime = dateTime.AddSeconds(30);
            return dateTime.ToString("HH:mm");
        }

        internal void SetAngle(int which, double v_angle, bool is_raw)
        {
            if (is_raw && (which % 2) == 0)
                v_angle = AngleStartFromRaw(v_angle);
            else if (is_raw && (which % 2) == 1)
                v_angle = AngleEndFromRaw(v_angle);
            double hour = RH(Sunpath.AngleToHour(v_angle, environment));
            v_angle = SafeH2A(v_angle, hour);
            switch (which)
            {
                case 0:
                    if (v_angle > environment.r_sundialMaxAngle - 1e-5)
                        v_angle = environment.r_sundialMinAngle;

                    // czas koncowy - dlugosc przebywania stalego, aby ograniczyc z dolu czas poczatkowy 
                    double workingRange1 = Extensions.RoundHours(GetHour(1), Extensions.RoundTo.HalfHour) -
                        Extensions.RoundHours(GetHour(0), Extensions.RoundTo.HalfHour);

                    double hmin = RH(Sunpath.AngleToHour(end_angle_1, environment) - 1.0 / 60);
                    double time_1_max_angle = Sunpath.HourToAngle(hmin, environment);
                    double hmin_do_2 = RH(environment.r_sundialMaxHour - workingRange1 - 1.0 / 60);
                    double time_1_max_angle_do_2 = Sunpath.HourToAngle(hmin_do_2, environment);
                    if (hour < environment.r_sundialMinHour)
                    {
                        v_angle = environment.r_sundialMinAngle;
                    }
                    else {
                        if (lock_1 && !environment.f_ignore_times_lock)
                        {
                            if (second_time)
                            {
                                hmin_do_2 = RH(Sunpath.AngleToHour(start_angle_2, environment) - workingRange1 - 1.0 / 60);
                                time_1_max_angle_do_2 = Sunpath.HourToAngle(hmin_do_2, environment);
                            }
                            else
                            {
                                hmin_do_2 = RH(environment.r_sundialMaxHour - workingRange1 - 1.0 / 60);
                                time_1_max_angle_do_2 = Sunpath.HourToAngle(hmin_do_2, environment);
                            }
                            if (v_angle > time_1_max_angle_do_2)
                                v_angle = time_1_max_angle_do_2;
                        }
                        else
                        {
                            if (v_angle > time_1_max_angle)
                                v_angle = time_1_max_angle;
                        }

                    }
                    if (lock_1 && !environment.f_ignore_times_lock)
                    {
                        // lock: ograniczone czasy - przesun 1 koniec
                        double end1_hour = RH(Sunpath.AngleToHour(v_angle, environment) + workingRange1);
                        if (end1_hour >= environment.r_sundialMaxHour)
                        {
                            end1_hour = environment.r_sundialMaxHour;
                            end_angle_1 = environment.r_sundialMaxAngle;
                        }
                        else
                            this.end_angle_1 = Sunpath.HourToAngle(end1_hour, environment);
                    }
                    start_angle_1 = v_angle;
                    break;
                case 1:
                    workingRange1 = Extensions.RoundHours(GetHour(1), Extensions.RoundTo.HalfHour) -
                        Extensions.RoundHours(GetHour(0), Extensions.RoundTo.HalfHour);
                    if (second_time)
                    {
                        hmin_do_2 = RH(Sunpath.AngleToHour(start_angle_2, environment) - 1.0 / 60);
                        time_1_max_angle_do_2 = Sunpath.HourToAngle(hmin_do_2, environment);
                    }
                    else
                    {
                        hmin_do_2 = environment.r_sundialMaxHour;
                        time_1_max_angle_do_2 = environment.r_sundialMaxAngle;
                    }
                    if (hour > hmin_do_2)
                    {
                        hour = hmin_do_2;
                        v_angle = time_1_max_angle_do_2;
                    }
                    double hmin_1;
                    if (lock_1 && !environment.f_ignore_times_lock)
                    {
                        hmin_1 = RH(environment.r_sundialMinHour + workingRange1);
                        hmin = Sunpath.HourToAngle(hmin_1, environment);
                    }
                    else
                    {
                        hmin_1 = RH(Sunpath.AngleToHour(start_angle_1, environment) + 1.0 / 60);
                        hmin = Sunpath.HourToAngle(hmin_1, environment);
                    }
                    if (hour < hmin_1)
                    {
                        hour = hmin_1;
                        v_angle = hmin;
                    }

                    if (lock_1 && !environment.f_ignore_times_lock)
                    {
                        // lock: ograniczone czasy - przesun 0 oraz bieżący koniec na podstawie v_angle
                        double start1_hour = RH(Sunpath.AngleToHour(v_angle, environment) - workingRange1);
                        if (start1_hour <= environment.r_sundialMinHour)
                        {
                            start1_hour = environment.r_sundialMinHour;
                            start_angle_1 = environment.r_sundialMinAngle;
                        }
                        else
                            this.start_angle_1 = Sunpath.HourToAngle(start1_hour, environment);
                        hour = RH(start1_hour + workingRange1);
                        end_angle_1 = Sunpath.HourToAngle(hour, environment);
                    }
                    else
                    {
                        end_angle_1 = v_angle;
                    }
                    break;
                case 2:
                    if (second_time)
                    {
                        // różnica długości czasu nasłonecznienia dla dwóch czasów
                        double workingRange = Extensions.RoundHours(GetHour(3), Extensions.RoundTo.HalfHour) -
                                              Extensions.RoundHours(GetHour(2), Extensions.RoundTo.HalfHour);
                        double start_time = RH(Sunpath.AngleToHour(end_angle_1, environment) + 1.0 / 60);
                        if (hour < start_time)
                        {
                            hour = start_time;
                            v_angle = Sunpath.HourToAngle(start_time, environment);
                        }
                        double end_time;
                        if (lock_2 && !environment.f_ignore_times_lock)
                        {
                            end_time = RH(environment.r_sundialMaxHour - workingRange);
                        }
                        else {
                            end_time = RH(Sunpath.AngleToHour(end_angle_2, environment) - 1.0 / 60);
                        }
                        if (hour > end_time)
                        {
                            hour = end_time;
                            v_angle = Sunpath.HourToAngle(end_time, environment);
                        }
                        // czas drugi ograniczony - zmień czas końca drugiego
                        if (lock_2 && !environment.f_ignore_times_lock)
                        {
                            double end2_hour = RH(Sunpath.AngleToHour(v_angle, environment) + workingRange);
                            end_angle_2 = Sunpath.HourToAngle(end2_hour, environment);
                        }
                        start_angle_2 = v_angle;
                        break;
                    }
                    else
                        break;
                case 3:
                    if (second_time)
                    {
                        // różnica długości czasu nasłonecznienia dla dwóch czasów
                        workingRange1 = Extensions.RoundHours(GetHour(3), Extensions.RoundTo.HalfHour) -
                                        Extensions.RoundHours(GetHour(2), Extensions.RoundTo.HalfHour);
                        if (hour > environment.r_sundialMaxHour)
                        {
                            hour = environment.r_sundialMaxHour;
                            v_angle = environment.r_sundialMaxAngle;
                        }
                        else {
                            if (lock_2 && !environment.f_ignore_times_lock)
                            {
                                double start_time_1 = RH(Sunpath.AngleToHour(end_angle_1, environment) + workingRange1 + 1.0 / 60);
                                if (hour < start_time_1)
                                {
                                    hour = start_time_1;
                                    v_angle = Sunpath.HourToAngle(start_time_1, environment);
                                }
                            }
                            else {
                                // +1 minuta
                                double start_time_1 = RH(Sunpath.AngleToHour(start_angle_2, environment) + 1.0 / 60);
                                if (hour < start_time_1)
                                {
                                    hour = start_time_1;
                                    v_angle = Sunpath.HourToAngle(start_time_1, environment);
                                }
                            }
                        }

                        if (lock_2 && !environment.f_ignore_times_lock)
                        {
                            // lock: ograniczone czasy - przesun początek drugiego na podstawie v_angle
                            double start2_hour = RH(Sunpath.AngleToHour(v_angle, environment) - workingRange1);
                            start_angle_2 = Sunpath.HourToAngle(start2_hour, environment);
                        }
                        end_angle_2 = v_angle;
                        break;
                    }
                    else
                        break;
            }
        }

        private double SafeH2A(double a, double rh)
        {
            double t = Sunpath.HourToAngle(rh, environment);
            if (a > min_angle+2 && a < max_angle-2)
                return t;
            double new_t = t;
            if (a < max_angle-3 && t > 0)
                new_t = environment.r_sundialMinAngle;
            else if (a > max_angle-2 && t < 0)
                new_t = environment.r_sundialMaxAngle;
            return new_t;
        }

        // 1 -> left, 2 -> right
        internal void SetHeight(int which, double v_height, bool is_raw)
        {
            if (is_raw)
                v_height = HeightFromRaw(v_height);
            if (which == 1)
                height_1 = v_height;
            else if (which == 2)
                height_2 = v_height;
        }

        internal double GetHeight(int which)
        {
            switch(which)
            {
                case 1: return height_1;
                case 2: return height_2;
                default: return 0;
            }
        }

        internal void Load(BlockReference br, Transaction acTrans)
        {
            foreach (DynamicBlockReferenceProperty p in br.DynamicBlockReferencePropertyCollection)
            {
                if (p.Value is double == false)
                    continue;

                switch (p.PropertyName)
                {
                    case "Obr. wskazówki czas pocz I":
                        start_angle_1 = AngleStartFromRaw((double)p.Value);
                        break;
                    case "Obr. wskazówki czas kon I":
                        end_angle_1 = AngleEndFromRaw((double)p.Value);
                        break;
                    case "Obr. wskazówki czas pocz II":
                        start_angle_2 = AngleStartFromRaw((double)p.Value);
                        break;
                    case "Obr. wskazówki czas kon II":
                        end_angle_2 = AngleEndFromRaw((double)p.Value);
                        break;
                    case "Długość cienia 1":
                        height_1 = HeightFromRaw((double) p.Value);
                        break;
                    case "Długość cienia 2":
                        if (p.Value is double)
                            height_2 = HeightFromRaw((double) p.Value);
                        break;
                }
            }

            foreach (ObjectId id in br.AttributeCollection)
            {
                AttributeReference attRef = (AttributeReference)acTrans.GetObject(id, OpenMode.ForRead);
                switch (attRef.Tag)
                {
                    case "OPCJE":
                        int options_bits;
                        if (int.TryParse(attRef.TextString, out options_bits) == false)
                            continue;
                        second_time = (options_bits & 0x01) > 0;
                        second_building = (options_bits & 0x02) > 0;
                        lock_1 = (options_bits & 0x08) > 0;
                        lock_2 = (options_bits & 0x10) > 0;
                        break;
                    case "NR_POM":
                        nr_pom = attRef.TextString;
                        break;
                }
            }
        }

        internal bool IsModifiedAngle(int which, double angle, bool is_raw)
        {
            double old = 0;
            switch (which)
            {
                case 0:
                    old = start_angle_1;
                    break;
                case 1:
                    old = end_angle_1;
                    break;
                case 2:
                    old = start_angle_2;
                    break;
                case 3:
                    old = end_angle_2;
                    break;
            }
            if (is_raw && (which == 0 || which == 2))
                angle = AngleStartFromRaw(angle);
            else if (is_raw && (which == 1 || which == 3))
                angle = AngleEndFromRaw(angle);
            return Math.Abs(old - angle) > 1e-7;
        }

        internal bool IsModifiedHeight(int which, double height, bool is_raw)
        {
            double old = 0;
            switch (which)
            {
                case 1:
                    old = height_1;
                    break;
                case 2:
                    old = height_2;
                    break;
            }
            if (is_raw)
                height = HeightFromRaw(height);
            return Math.Abs(old - height) > 1e-7;
        }

        internal bool IsModifiedNorth(double block_rotation)
        {
            return false;
        }

        internal double AngleStartFromRaw(double angleRad)
        {
            double ret = -angleRad * (180.0 / Math.PI) - BlockState.max_angle;
            while (ret < -180)
            {
                ret += 360;
            }
            while (ret > 180)
            {
                ret -= 360;
            }
            return ret;
        }

        internal double AngleEndFromRaw(double angleRad)
        {
            double ret = -angleRad * (180.0 / Math.PI) + BlockState.max_angle;
            while (ret < -180)
            {
                ret += 360;
            }
            while (ret > 180)
            {
                ret -= 360;
            }
            return ret;
        }

        internal double AngleStartToRaw(double angleDeg)
        {
            return (-angleDeg - BlockState.max_angle) * (Math.PI / 180.0);
        }

        internal double AngleEndToRaw(double angleDeg)
        {
            return (-angleDeg + BlockState.max_angle) * (Math.PI / 180.0);
        }

        internal double HeightFromRaw(double height)
        {
            return (height * environment.wspolczynnik_konwersji_skali) * Sunpath.AngleToSunHeight(environment.szerokosc_geogr);
        }

        internal double HeightToRaw(double height)
        {
            return (height / environment.wspolczynnik_konwersji_skali) / Sunpath.AngleToSunHeight(environment.szerokosc_geogr);
        }
        
       
        internal void SetBlock(BlockReference br, Transaction acTrans)
        {
            string blockName = br.Name;
            bool ignore_block_rotation_and_precomputed_north_rotation = false;
            bool ignore_ucs_ratation = false;

            foreach (DynamicBlockReferenceProperty p in br.DynamicBlockReferencePropertyCollection)
            {
                // shadow bar dynamic block
                switch (p.PropertyName)
                {
                    case "Obrót od polar czas pocz I":
                        double v1 = AngleStartToRaw(start_angle_1);
                        if (p.Value is double && v1 != (double)p.Value)
                            p.Value = v1;
                        break;
                    case "Obrót od polar czas kon I":
                        double v2 = AngleEndToRaw(this.end_angle_1);
                        if (p.Value is double && v2 != (double)p.Value)
                            p.Value = v2-Math.PI; //HACK
                        break;
                    case "Obrót od polar czas pocz II":
                        double v3 = AngleStartToRaw(start_angle_2);
                        if (p.Value is double && v3 != (double)p.Value)
                            p.Value = v3;
                        break;
                    case "Obrót od polar czas kon II":
                        double v4 = AngleEndToRaw(this.end_angle_2);
                        if (p.Value is double && v4 != (double)p.Value)
                            p.Value = v4-Math.PI; //HACK
                        break;
                    case "Długość cienia 1":
                        double d1 = HeightToRaw(this.height_1);
                        if (p.Value is double && (double)p.Value != d1)
                            p.Value = d1;
                        break;
                    case "Długość cienia 2":
                        if (!second_building)
                            break;
                        double d2 = HeightToRaw(this.height_2);
                        if (p.Value is double && (double)p.Value != d2)
                            p.Value = d2;
                        break;
                    case "Obr. czas pocz I":
                        // wybiera miejsce 90 stopni lub 270 stopni
                        double angle = this.start_angle_1 + (ignore_block_rotation_and_precomputed_north_rotation ? 0 : br.Rotation*180.0/Math.PI) + (ignore_ucs_ratation ? 0 : -environment.ucs_rotation * 180.0 / Math.PI);
                        angle = angle % 360;
                        double vv1 = angle > 0 && angle < 180 ? Math.PI : 0 ;
                        if (p.Value is double && vv1 != (double)p.Value)
                            p.Value = vv1;
                        break;
                    case "Obr. czas pocz II":
                        // wybiera miejsce 90 stopni lub 270 stopni
                        double angle1 = this.start_angle_2 + (ignore_block_rotation_and_precomputed_north_rotation ? 0 : br.Rotation*180.0/Math.PI) + (ignore_ucs_ratation ? 0 : -environment.ucs_rotation * 180.0 / Math.PI);
                        angle1 = angle1 % 360;
                        double vv2 = angle1 > 0 && angle1 < 180 ? Math.PI : 0;
                        if (p.Value is double && vv2 != (double)p.Value)
                            p.Value = vv2;
                        break;
                    case "Obr. czas kon I":
                        double angle2 = this.end_angle_1 + (ignore_block_rotation_and_precomputed_north_rotation ? 0 : br.Rotation*180.0/Math.PI) + (ignore_ucs_ratation ? 0 : -environment.ucs_rotation * 180.0 / Math.PI);
                        angle2 = angle2 % 360;
                        double vv3 = angle2 > 0 && angle2 < 180 ? 0 : Math.PI;
                        if (p.Value is double && vv3 != (double)p.Value)
                            p.Value = vv3;
                        break;
                    case "Obr. czas kon II":
                        double angle3 = this.end_angle_2 + (ignore_block_rotation_and_precomputed_north_rotation ? 0 :
                                                                                              br.Rotation * 180.0 /
                                                                                              Math.PI) + (ignore_ucs_ratation
                                                                                                              ? 0
                                                                                                              :
                                                                                                              -environment.
                                                                                                              ucs_rotation *
                                                                                                              180.0 /
                                                                                                              Math.PI);
                        angle3 = angle3 % 360;
                        double vv4 = angle3 > 0 && angle3 < 180 ? 0 : Math.PI;
                        if (p.Value is double && vv4 != (double)p.Value)
                            p.Value = vv4;
                        break;
                }
            }
            double t1 = RH(Sunpath.AngleToHour(start_angle_1, environment));
            double t2 = RH(Sunpath.AngleToHour(end_angle_1, environment));
            double t3 = RH(Sunpath.AngleToHour(start_angle_2, environment));
            double t4 = RH(Sunpath.AngleToHour(end_angle_2, environment));
            foreach (ObjectId id in br.AttributeCollection)
            {
                AttributeReference attRef = (AttributeReference)acTrans.GetObject(id, OpenMode.ForRead);
                string text = "";
                switch (attRef.Tag)
                {
                    case "CZAS_POCZ_I":
                        text = H2HM(t1); break;
                    case "CZAS_KON_I":
                        text = H2HM(t2); break;
                    case "CZAS_POCZ_II":
                        text = H2HM(t3); break;
                    case "CZAS_KON_II":
                        text = H2HM(t4); break;
                    case "CZAS_NAS":
                        var st = CalculateSunTime();
                        text = st.AddSeconds(30).ToString("HH:mm");
                        break;
                    case "WYS_PRZESLANIANIA_I":
                        double height_I = this.GetHeight(1);
                        text = height_I.ToString("F2");
                        break;
                    case "WYS_PRZESLANIANIA_II":
                        text = GetHeight(2).ToString("F2");
                        break;
                }
                if (text != "" && attRef.TextString != text)
                {
                    attRef.UpgradeOpen();
                    attRef.TextString = text;
                }
            }            
        }

        /// <summary>
        /// Calculates amount of sun time.
        /// </summary>
        /// <returns></returns>
        internal DateTime CalculateSunTime()
        {
            double T0 = RH(Sunpath.AngleToHour(start_angle_1, environment));
            return Suntime.CalculateSunTime(T0, RH(Sunpath.AngleToHour(end_angle_1, environment)),
                                             RH(Sunpath.AngleToHour(start_angle_2, environment)),
                                             RH(Sunpath.AngleToHour(end_angle_2, environment)), second_time, environment.GetScaleStartHour(), environment.GetScaleEndHour());
        }
        internal string CalculateSunTimeString()
        {
            double T0 = RH(Sunpath.AngleToHour(start_angle_1, environment));
            return Suntime.CalculateSunTimeString(T0, RH(Sunpath.AngleToHour(end_angle_1, environment)),
                                             RH(Sunpath.AngleToHour(start_angle_2, environment)),
                                             RH(Sunpath.AngleToHour(end_angle_2, environment)), second_time, environment.GetScaleStartHour(), environment.GetScaleEndHour());
        }

        internal void ShowValues()
        {
            Sunpath.Control.SetStartHour(1, this.GetHour(0));
            Sunpath.Control.SetEndHour(1, this.GetHour(1));
            if (second_time)
            {
                Sunpath.Control.SetStartHour(2, this.GetHour(2));
                Sunpath.Control.SetEndHour(2, this.GetHour(3));
            }
            else {
                Sunpath.Control.SetStartHour(2, 0);
                Sunpath.Control.SetEndHour(2, 0);
            }
            Sunpath.Control.SetHeight(1, this.GetHeight(1));
            Sunpath.Control.SetHeight(2, this.GetHeight(2));
            Sunpath.Control.SetSunTime(this);
            Sunpath.Control.SetApartmentNo(nr_pom);
        }

        

    }

    
}
