/*
 * Statistics and angle helpers. The list overloads work on raw samples. The SortedDictionary
 * overloads treat each key as a value and its int as an occurrence count, use only keys inside the
 * inclusive range boundMin to boundMax, and sum in decimal.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

using Jaltazo.Common.Geometry;

namespace Jaltazo.Common
{
    public class Mathematics
    {
        /// <summary>
        /// Sample standard deviation, dividing by n − 1. For 2, 4, 4, 4, 5, 5, 7, 9 the mean is 5,
        /// the squared deviations sum to 32, and the result is √(32/7) ≈ 2.14. An empty list throws
        /// from Average.
        /// </summary>
        static public double StandardDeviation(List<double> Values)
        {
            double SumOfSquares = 0;
            double Avg = Values.Average();

            for (int i = 0; i < Values.Count; i++)
                SumOfSquares += Math.Pow((Values[i] - Avg), 2);

            double count = Values.Count;

            return Math.Sqrt(SumOfSquares / (count - 1));
        }
        static public double DegreeToRadian(double angle)
        {
            return Math.PI * angle / 180.0;
        }
        static public double RadianToDegree(double angle)
        {
            return 180.0 * angle / Math.PI;
        }
        static public Matrix StringToMatrix(string str)
        {
            string[] pars = str.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            double[,] val = new double[4, 4];

            // Sixteen space-separated numbers are read row by row; any other count leaves every
            // entry zero. Each value is parsed as a float, so it keeps single precision only.
            if (pars.Length == 16)
            {
                for (int i = 0; i < 4; i++)
                {
                    for (int j = 0; j < 4; j++)
                    {
                        val[i, j] = (double)float.Parse(pars[i * 4 + j], NumberFormatInfo.InvariantInfo);
                    }
                }
            }

            return new Matrix(val[0, 0], val[0, 1], val[0, 2], val[0, 3], val[1, 0], val[1, 1], val[1, 2], val[1, 3], val[2, 0], val[2, 1], val[2, 2], val[2, 3], val[3, 0], val[3, 1], val[3, 2], val[3, 3]);
        }
        static public double StandardDeviation(SortedDictionary<double, int> Values, double mean, double boundMin, double boundMax)
        {
            decimal SumOfSquares = 0;

            decimal count = 0;

            foreach (KeyValuePair<double, int> p in Values)
            {
                if (p.Key < boundMin || p.Key > boundMax)
                    continue;

                count += p.Value;

                SumOfSquares += (decimal)Math.Pow((p.Key - mean), 2) * p.Value;

            }

            // When the total count in range is 1, count − 1 is zero and the decimal division
            // throws DivideByZeroException.
            return Math.Sqrt((double)(SumOfSquares / (count - 1)));
        }
        static public double GetMean(List<double> Values)
        {
            return Values.Average();
        }
        static public double GetMean(SortedDictionary<double, int> Values, double boundMin, double boundMax)
        {
            decimal SumFreqVal = 0;

            decimal freqSum = 0;

            foreach (KeyValuePair<double, int> p in Values)
            {
                if (p.Key < boundMin || p.Key > boundMax)
                    continue;

                // a frequency count
                decimal freq = (decimal)p.Value;

                // running total of frequency
                freqSum += freq;

                // running total of value * frequency
                SumFreqVal += (decimal)(p.Key * p.Value);

            }

            // Example: {1: 2, 3: 2} gives (1·2 + 3·2) / 4 = 2. If no keys fall in range, freqSum
            // stays zero and the decimal division throws.
            return (double)(SumFreqVal / freqSum);
        }
    }
}
