using System;
using System.Linq;

namespace DDF2013
{
    /// <summary>
    /// Grid interpolation assumes at least four durations and four return periods, since every
    /// interpolation uses a window of four points.
    /// </summary>
    public class DDF2013MatrixCalc : IDDF2013MatrixCalc
    {
        public const double FIVE_MINUTES_GRID_DURATION = 0.083d; // CFF rain depth grid reports this slightly odd 5 mintue value
        internal enum Interpolation
        {
            ReturnPeriod, Duration, Both
        }

        /// <summary>
        /// Each thread keeps its own cache, shared by all instances on that thread, so concurrent
        /// calls never read a log of another duration.
        /// </summary>
        [ThreadStatic] private static double _lastDurationHours;
        [ThreadStatic] private static double _cachedLogDuration;

        /// <summary>
        /// Look up a depth from the matrix of depth-duration-frequency values
        /// </summary>
        /// <param name="matrix"></param>
        /// <param name="durationHours"></param>
        /// <param name="returnPeriodYears"></param>
        /// <returns></returns>
        public double DepthFromMatrix(IRainfallDataSet matrix, double durationHours, double returnPeriodYears)
        {
            // Snaps durations within 0.001 h of the five minute grid value onto it, so dictionary
            // lookups by exact key succeed.
            durationHours = NormaliseFiveMinutes(durationHours);
            double depth = 0;
            // find the index of this return period
            int returnPeriodIndex = Array.IndexOf(matrix.ReturnPeriods, returnPeriodYears);

            // Exact key match on a double; a duration a hair off the grid goes to the
            // interpolation branch instead.
            if (matrix.Depths.ContainsKey(durationHours))
            {
                if (returnPeriodIndex > -1)
                {// grid point wanted. Extract depth value from the matrix
                    depth = matrix.Depths[durationHours][returnPeriodIndex];
                }
                else
                {// return period is NOT a grid point
                    // interpolate in return period between 4 surrounding grid points
                    depth = InterpolateDepthResults(matrix, Interpolation.ReturnPeriod, durationHours, returnPeriodYears);
                }
            }
            else
            {
                if (returnPeriodIndex > -1)
                {
                    // duration is not on gridpoint, but return period is
                    // interpolate in duration between 4 surrounding grid points
                    depth = InterpolateDepthResults(matrix, Interpolation.Duration, durationHours, returnPeriodYears);
                }
                else
                {
                    // need to interpolate between durations and return periods (i.e. between nearest 4 points)
                    depth = InterpolateDepthResults(matrix, Interpolation.Both, durationHours, returnPeriodYears);
                }
            }
            return depth;
        }

        /// <summary>
        /// Interpolate values in the rainfall data set
        /// </summary>
        /// <param name="results"></param>
        /// <param name="interpolationType"></param>
        /// <param name="durationHours"></param>
        /// <param name="returnPeriodYears"></param>
        /// <returns></returns>
        internal double InterpolateDepthResults(IRainfallDataSet results, Interpolation interpolationType, double durationHours, double returnPeriodYears)
        {
            int startIndex;
            // params for interpolation fn
            double[] durations = results.Depths.Keys.ToArray();
            // Durations are interpolated on a log scale and return periods on the Gumbel reduced
            // variate.
            double[] x = durations.Select(it => Math.Log(it)).ToArray();
            double[] returnPeriods = results.ReturnPeriods;
            double[] z = returnPeriods.Select(it => Gumbel(it)).ToArray();

            // we need an index of the lowest returnPeriod and duration indexes
            // these must lie in the range: 0<=x<=Array.length-3 so that we can ensure a 4 width interpolation
            int durationIndex = Array.FindLastIndex(durations, it => it <= durationHours);
            // Below the first grid point, clamps to 0 so a window still exists; Interpolate then
            // raises for the out of range marker.
            if (durationIndex < 0) durationIndex = 0;
            int nearestReturnPeriodIndex = Array.FindLastIndex(returnPeriods, it => it <= returnPeriodYears);

            if (nearestReturnPeriodIndex < 0) nearestReturnPeriodIndex = 0;
            // now interpolate
            double[] xValues, yValues;
            switch (interpolationType)
            {
                case Interpolation.Duration:
                    // 4 ds result between 0 and 1 at the return period:
                    startIndex = CalculateStartIndex(durationIndex, durations);
                    xValues = x.Slice(startIndex, 4);
                    double[] zs = durations.Slice(startIndex, 4);
                    // Uses the return period index directly, which is exact here because this
                    // branch runs only when the return period is a grid point.
                    yValues = zs.Select(it => results.Depths[it][nearestReturnPeriodIndex]).ToArray();
                    return Interpolate(xValues, yValues, LogDuration(durationHours));
                case Interpolation.ReturnPeriod:
                    startIndex = CalculateStartIndex(nearestReturnPeriodIndex, returnPeriods);
                    xValues = z.Slice(startIndex, 4);
                    yValues = results.Depths[durationHours].Slice(startIndex, 4);
                    return Interpolate(xValues, yValues, GumbelReturnPeriod(returnPeriodYears));
                case Interpolation.Both:
                    startIndex = CalculateStartIndex(durationIndex, durations);
                    int returnPeriodStartIndex = CalculateStartIndex(nearestReturnPeriodIndex, returnPeriods);


                    //need depth matrix for 4 durations and 4 return periods

                    // 4 days over a range of returnPeriods, interpolated on log duration
                    double[] dArray = new double[4];
                    for (int d = 0; d < 4; d++)
                    {
                        double[] zs1 = durations.Slice(startIndex, 4);
                        yValues = zs1.Select(it => results.Depths[it][returnPeriodStartIndex + d]).ToArray();
                        dArray[d] = Interpolate(x.Slice(startIndex, 4), yValues, LogDuration(durationHours));
                    }
                    // make sure they are increasing monotonically
                    bool corrected = ForceAscending(dArray);
                    // 4 return periods x duration as above
                    double gTarget = GumbelReturnPeriod(returnPeriodYears);
                    // First estimate: durations first, then return period.
                    double ret1 = Interpolate(z.Slice(returnPeriodStartIndex, 4), dArray, gTarget);

                    // 4 return periods over a range of durations, interpolated on gumbel returnPeriod
                    double[] rArray = new double[4];
                    for (int r = 0; r < 4; r++)
                    {
                        yValues = results.Depths[durations[startIndex + r]].Slice(returnPeriodStartIndex, 4);
                        rArray[r] = Interpolate(z.Slice(returnPeriodStartIndex, 4), yValues, gTarget);
                    }
                    bool correctedR = ForceAscending(rArray);
                    // Second estimate: return periods first, then duration.
                    double ret2 = Interpolate(x.Slice(startIndex, 4), rArray, LogDuration(durationHours));
                    // xy might not be the same depending on whether rArray was corrected
                    if (corrected != correctedR) return corrected ? ret2 : ret1;
                    // use an average of the two values
                    return (ret2 + ret1) / 2;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Explore the rainfall depths and duration combinations in this data set at the outlet location
        /// to derive the return period that corresponds to the parameters supplied for duration and depth
        /// </summary>
        /// <param name="results">The rainfall depth multidimensional array</param>
        /// <param name="durationHours">Query this duration. Can be less than the first or greater than the last value in the matrix</param>
        /// <param name="depth">The rainfall depth in mm</param>
        /// <param name="outletX">For information use in the error message if required</param>
        /// <param name="outletY">For information use in the error message if required</param>
        /// <returns>The return period in years</returns>
        public double ReturnPeriodFromMatrix(IRainfallDataSet results, double durationHours, double depth, int outletX, int outletY)
        {
            durationHours = NormaliseFiveMinutes(durationHours);
            double[] durations = results.Depths.Keys.ToArray();
            double[] x = durations.Select(it => Math.Log(it)).ToArray();
            double[] returnPeriods = results.ReturnPeriods;
            double[] z = returnPeriods.Select(it => Gumbel(it)).ToArray();
            double[] d1 = new double[returnPeriods.Length];
            int dEndRetPeriodIndexLo, dEndRetPeriodIndexHi, extractedDurationIndex;
            // Exact grid duration: the whole row is used as it stands, across all return periods.
            if (durations.FindExactOrLowerIndex(durationHours, out extractedDurationIndex))
            {
                d1 = results.Depths[durations[extractedDurationIndex]];
                dEndRetPeriodIndexLo = 0;
                dEndRetPeriodIndexHi = returnPeriods.Length - 1;
            }
            else
            {
                // Durations below the first or at or above the last grid point cannot be
                // bracketed.
                if (extractedDurationIndex == -1 || extractedDurationIndex == durations.Length - 1)
                {
                    throw new RainfallException(
                        string.Format(
                        "Duration {0} is outside the possible range {1}-{2} permitted by the DDF2013 model",
                        durationHours, durations[0], durations.Last()
                        )
                    );
                }
                // the duration required is not on a grid point, so we need to interpolate
                // find the maximum possible range of return periods within which we can interpolate a duration
                dEndRetPeriodIndexHi = Array.FindIndex(
                    results.Depths[durations[extractedDurationIndex]],
                    it => it > depth
                );
                if (dEndRetPeriodIndexHi == -1)
                {
                    // error
                    throw new RainfallDepthException(
                        string.Format("The DDF2013 model cannot calculate the rarity of a depth value of {0:#.00}mm at this duration",
                        depth
                        )
                    );
                }

                // One step past the first depth above the target, but at least index 3 so a four
                // point window fits.
                dEndRetPeriodIndexHi = Math.Min(returnPeriods.Length - 1, dEndRetPeriodIndexHi + 1);
                dEndRetPeriodIndexHi = Math.Max(dEndRetPeriodIndexHi, 3);

                dEndRetPeriodIndexLo = Array.FindIndex(results.Depths[durations[extractedDurationIndex + 1]], it => it > depth);

                if (dEndRetPeriodIndexLo == -1)
                {
                    // error
                    throw new RainfallDepthException(
                        string.Format("The DDF2103 model cannot calculate a depth value of {0:#.00}mm at this duration",
                            depth
                        )
                    );
                }
                // limit to the possible range
                dEndRetPeriodIndexLo = Math.Max(dEndRetPeriodIndexLo - 2, 0);
                // make sure the range 1) does not exceed bounds and 2) has a width of 4
                dEndRetPeriodIndexLo = Math.Min(dEndRetPeriodIndexLo, returnPeriods.Length - 4);

                if (dEndRetPeriodIndexLo > dEndRetPeriodIndexHi)
                {
                    throw new Exception(
                        string.Format("Probable data error in rainfall matrix looking for depth {4} between durations {0} and {1} at {2},{3}",
                            durations[extractedDurationIndex], durations[extractedDurationIndex + 1], outletX, outletY, depth
                        )
                    );
                }

                // NB: 'x' is actually what we call 'y' when interpolating
                int startIndex = Math.Min(durations.Length - 4, Math.Max(0, extractedDurationIndex - 1));
                double[] xValues = durations.Slice(startIndex, 4);

                // Only return periods in the chosen range get interpolated depths; other d1
                // entries stay 0.
                for (int i = dEndRetPeriodIndexLo; i <= dEndRetPeriodIndexHi; i++)
                {
                    double[] zValues = x.Slice(startIndex, 4);
                    double[] d3 = xValues.Select(it => results.Depths[it][i]).ToArray();
                    d1[i] = Interpolate(zValues, d3, LogDuration(durationHours));
                }
            }
            if (depth < d1[dEndRetPeriodIndexLo] || depth > d1[dEndRetPeriodIndexHi])
            {
                throw new RainfallDepthException(
                    string.Format("Rainfall depth of {0:#.00}mm with duration {1} hour{2} lies outside the range of computed values for this location ({3:#.00} to {4:#.00}mm)",
                        depth,
                        durationHours, durationHours == 1 ? "" : "s",
                        d1[dEndRetPeriodIndexLo],
                        d1[dEndRetPeriodIndexHi]
                    )
                );
            }


            double returnPeriodYears = 0;
            // find return index by interpolation
            for (int i = dEndRetPeriodIndexLo; i <= dEndRetPeriodIndexHi; i++)
            {
                // Depth within 0.01 mm of a computed value returns that grid return period
                // directly.
                if (Math.Abs(d1[i] - depth) < 0.01) { return returnPeriods[i]; } // NB natural rounding of 0.01mm here relevant to C# double precision arithmetic

                if (!(d1[i] <= depth))
                {
                    int startIndex = Math.Max(dEndRetPeriodIndexLo, i - 2);
                    int endIndex = Math.Min(dEndRetPeriodIndexHi, i + 1);
                    // Widens the window to four points against whichever end is clamped.
                    if (endIndex - startIndex < 3)
                    {
                        if (startIndex == dEndRetPeriodIndexLo)
                        {
                            endIndex = Math.Min(dEndRetPeriodIndexHi, startIndex + 3);
                        }
                        else if (endIndex == dEndRetPeriodIndexHi)
                        {
                            startIndex = Math.Max(dEndRetPeriodIndexLo, endIndex - 3);
                        }
                    }
                    double[] d1Values = d1.Slice(startIndex, 4);
                    double[] zValues = z.Slice(startIndex, 4);
                    // Inverse interpolation: depth becomes the x axis and the Gumbel variate the y
                    // axis.
                    returnPeriodYears = Interpolate(d1Values, zValues, depth);
                    // Inverts Gumbel: T = 1/(1 - exp(-exp(-y))). For y = 0, T = 1/(1 - e^-1),
                    // about 1.58 years.
                    returnPeriodYears = 1 / (1 - Math.Exp(-Math.Exp(-returnPeriodYears)));
                    break;
                }
            }
            // Zero is used as "not found", since no valid return period is zero.
            if (returnPeriodYears == 0)
            {
                throw new Exception(string.Format("Failed to derive a return period for duration {0}, depth {1}, at {2},{3}",
                    durationHours, depth, outletX, outletY
                ));
            }
            return returnPeriodYears;
        }

        /// <summary>
        /// Returns the window start so that four points fit. Index 0 starts at 0, the second last
        /// starts at length-4, otherwise one below.
        /// </summary>
        private int CalculateStartIndex(int selectedIndex, double[] values)
        {
            if (selectedIndex == 0) return 0;
            if (selectedIndex == values.Length - 2) return values.Length - 4;
            return selectedIndex - 1;
        }

        /// <summary>
        /// Return the Gumbel value for the input
        /// </summary>
        /// <param name="x"></param>
        /// <returns></returns>
        private static double Gumbel(double x)
        {
            if (x == 1) throw new RainfallException("Error calculating the Gumblel reduced variate. This usually indicates a return period of exactly one year.");
            // Reduced variate y = -ln(-ln(1 - 1/T)); for T = 2, y is about 0.367. T at 1 would
            // give log of zero.
            return -Math.Log(-Math.Log(1 - (1 / x)));
        }

        /// <summary>
        /// Four point fit through a logistic transform: both axes are scaled to 0..1 by the end
        /// points, and the two middle points fix a line in logit space. Needs x0 &lt; x1 &lt; x2
        /// &lt; x3 and monotone y, otherwise the logits are undefined.
        /// </summary>
        public static double Interpolate(double[] xValues, double[] yValues, double xMarker)
        {
            // No extrapolation: the marker must lie within the outer two x values inclusive.
            if (xMarker < xValues[0] || xMarker > xValues[3])
            {
                throw new ArgumentException(string.Format("Interpolation marker {0} lies outside the range of values in array {1}", xMarker, string.Join(",", xValues)));
            }

            // Scale the x values
            double xRange = xValues[3] - xValues[0];
            // Scale the y values
            double yRange = yValues[3] - yValues[0];

            // Prepare scaled values
            double[] xs = new double[3];
            double[] ys = new double[3];

            // Scale the middle two value
            for (int i = 1; i <= 2; i += 1)
            {
                xs[i] = (xValues[i] - xValues[0]) / xRange;
                ys[i] = (yValues[i] - yValues[0]) / yRange;
            }

            double q = (xMarker - xValues[0]) / xRange;

            double a1 = flogim(xs[1]);
            double b1 = flogim(ys[1]);
            double a2 = flogim(xs[2]);
            double b2 = flogim(ys[2]);

            double g = a2 - a1;
            double m = (b2 - b1) / g;
            double c3 = (a2 * b1 - a1 * b2) / g;

            // The end points map to the curve limits; q = 0 gives yValues[0] and q = 1 gives
            // yValues[3].
            double f = yRange * flogi(c3 + m * flogim(q)) + yValues[0];
            return f;
        }

        /// <summary>
        /// Logistic function, the inverse of flogim.
        /// </summary>
        private static double flogi(double input)
        {
            return 1 / (1 + Math.Exp(0 - input));
        }

        private static double flogim(double input)
        {
            // Logit; input must lie strictly between 0 and 1.
            return Math.Log(input / (1 - input));
        }

        /// <summary>
        /// Nudge any values in the array of 4 which are not in ascending order by a 100th of their value
        /// </summary>
        /// <param name="values"></param>
        /// <returns>True if any corrections made</returns>
        private static bool ForceAscending(double[] values)
        {
            bool corrected = false;
            // The first value is lowered below the second; later values are only ever raised.
            if (!(values[0] < values[1]))
            {
                values[0] = values[1] - Math.Abs(values[1] / 100);
                corrected = true;
            }
            for (int i = 1; i <= 2; i++)
            {
                if (!(values[i] < values[i + 1]))
                {
                    values[i + 1] = values[i] + Math.Abs(values[i] / 100);
                    corrected = true;
                }
            }
            return corrected;
        }

        /// <summary>
        /// Per instance cache of the last Gumbel variate; not synchronised between threads.
        /// </summary>
        private double _lastReturnPeriodYears = 0;
        private double _cachedGumbelReturnPeriod = 0;

        private double GumbelReturnPeriod(double returnPeriodYears)
        {
            // optimisation to save multiple function calls with the same value
            if (returnPeriodYears != _lastReturnPeriodYears)
            {
                _lastReturnPeriodYears = returnPeriodYears;
                _cachedGumbelReturnPeriod = Gumbel(_lastReturnPeriodYears);

            }
            return _cachedGumbelReturnPeriod;
        }

        private static double LogDuration(double durationHours)
        {
            // optimisation to save multiple function calls with the same value
            if (durationHours != _lastDurationHours)
            {
                _lastDurationHours = durationHours;
                _cachedLogDuration = Math.Log(_lastDurationHours);

            }
            return _cachedLogDuration;
        }
        internal static double NormaliseFiveMinutes(double hours)
        {
            return (Math.Abs(DDF2013MatrixCalc.FIVE_MINUTES_GRID_DURATION - hours) < 0.001) ? FIVE_MINUTES_GRID_DURATION : hours;
        }
    }

    /// <summary>
    /// Raised for inputs or data that the model cannot handle.
    /// </summary>
    public class RainfallException : Exception
    {
        public RainfallException(string msg) : base(msg)
        {
        }
    }
    /// <summary>
    /// Raised when a depth lies outside what the grid can resolve for the duration.
    /// </summary>
    public class RainfallDepthException : RainfallException
    {
        public RainfallDepthException(string msg) : base(msg)
        {
        }
    }
}
