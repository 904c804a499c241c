/*
 * List helpers for adding series elementwise and pre-filling zero series.
 */
using System.Collections.Generic;
using System.Linq;

namespace Adapter.extensions
{
    public static class ListExtensions
    {
        /// <summary>
        /// Returns a new list as long as the longer input, with missing entries counted as 0, so
        /// [1,2,3] with [10] gives [11,2,3].
        /// </summary>
        public static List<double> SummedWith(this List<double> left, List<double> right)
        {
            var max = System.Math.Max(left.Count, right.Count);
            var summed = new List<double>();

            for (var i = 0; i < max; i++)            
                summed.Add((i >= left.Count ? 0 : left[i])+(i>=right.Count  ? 0 : right[i]));

            return summed;
        }

        /// <summary>
        /// Fills with as many zeros as Capacity, not Count, so new List&lt;double&gt;(n) becomes n
        /// zeros; the same list is returned.
        /// </summary>
        public static List<double> Zeroed(this List<double> emptyList)
        {
            emptyList.Clear();
            emptyList.AddRange(Enumerable.Repeat(0, emptyList.Capacity).Select(it => (double) it));
            return emptyList;
        }

    }
}
