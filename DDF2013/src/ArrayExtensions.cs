/*
 * Array helpers: a row-major walk of a 2-D byte array, a copy of a 1-D range, and a search for an
 * exact or next-lower value.
 */
using System;
using System.Collections.Generic;

namespace DDF2013
{
    public static class ArrayExtensions
    {
        public static IEnumerable<byte> Traverse(this byte[,] array2D)
        {
            int
            xbound = array2D.GetUpperBound(0),
            ybound = array2D.GetUpperBound(1);

            // The first dimension is the outer loop, so a 2x2 array yields [0,0], [0,1], [1,0],
            // [1,1].
            for (int xaxis = 0; xaxis <= xbound; xaxis++)
            {
                for (int yaxis = 0; yaxis <= ybound; yaxis++)
                {
                    yield return array2D[xaxis, yaxis];
                }
            }
        }

        public static T[] Slice<T>(this T[] arr, int startIndex, int length)
        {
            // Only the end is checked: start 3 with length 2 on a 4-element array throws here.
            if (startIndex + length > arr.Length)
            {
                throw new ArgumentOutOfRangeException("Array slice is too greedy!");
            }
            T[] res = new T[length];
            Array.Copy(arr, startIndex, res, 0, length);
            return res;
        }

        public static bool FindExactOrLowerIndex(this double[] arr, double target, out int foundIndex)
        {
            foundIndex = Array.FindIndex(arr, it => it == target);
            if (foundIndex > -1)
            { 
                return true;
            }
            // find the last value which is <= than the target
            // i.e. the next lowest number
            foundIndex = Array.FindLastIndex(arr, it => it <= target);
            // E.g. {1,2,6} with target 3 gives index 1; a target below every value gives -1.
            return false; // NB: foundIndex is not the exact index
        }
    }
}
