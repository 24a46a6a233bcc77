/*
 * Small extension helpers: radian and degree conversion, cyclic stepping through an enum's values,
 * and a dictionary lookup with a fallback value.
 */
using System;
using System.Collections.Generic;

namespace Jaltazo.Common
{
    public static class Extensions
    {
        static public double RadToDeg(this double value)
        {
            return value * 180 / Math.PI;
        }
        static public double DegToRad(this double value)
        {
            return value * Math.PI / 180;
        }
        /// <summary>
        /// Steps to the next value in Enum.GetValues order and wraps around at the end. With
        /// ExportType, LAS.Next() gives ASCII and ASCII.Next() gives LAS. An undefined value has
        /// index -1, so it maps to the first value.
        /// </summary>
        static public T Next<T>(this T src) where T : struct
        {
            if (!typeof(T).IsEnum) throw new ArgumentException(String.Format("Argumnent {0} is not an Enum", typeof(T).FullName));

            T[] Arr = (T[])Enum.GetValues(src.GetType());
            int j = Array.IndexOf<T>(Arr, src) + 1;
            return (Arr.Length == j) ? Arr[0] : Arr[j];
        }
        public static V SafeGetValue<K, V>(this SortedDictionary<K, V> src, K key, V noval)
        {
            V val;

            if (src.TryGetValue(key, out val))
                return val;

            return noval;
        }
    }
}
