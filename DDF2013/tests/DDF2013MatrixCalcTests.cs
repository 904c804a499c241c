/*
 * Tests DDF2013MatrixCalc against a made-up depth-duration-frequency grid: reading depths at and
 * between grid points, inverting a depth back to a return period, and rejecting depths or
 * durations outside the grid. Grid() builds a fresh RainfallDataSet on each call. Its rows are
 * keyed by duration in hours, and its columns follow the ReturnPeriods array. One fact runs two
 * calculators on separate threads over one grid to check that results for different durations
 * never mix.
 */
using System;
using System.Collections.Generic;
using DDF2013;
using Xunit;

namespace DDF2013.Tests
{
    public class DDF2013MatrixCalcTests
    {
        // Made-up grid: depths (mm) rise with duration (rows, hours) and return period (columns, years).
        private static RainfallDataSet Grid() => new RainfallDataSet
        {
            ReturnPeriods = new double[] { 2, 5, 10, 30, 100 },
            Depths = new SortedDictionary<double, double[]>
            {
                { 1, new[] { 13.5, 18.0, 21.5, 27.0, 33.0 } },
                { 2, new[] { 17.2, 23.0, 27.4, 34.4, 42.1 } },
                { 6, new[] { 25.2, 33.8, 40.3, 50.6, 61.8 } },
                { 12, new[] { 32.1, 43.1, 51.3, 64.4, 78.8 } },
                { 24, new[] { 41.0, 54.9, 65.4, 82.1, 100.4 } },
            }
        };

        /// <summary>
        /// xUnit makes a new class instance for each fact, so this calculator is not shared between
        /// facts.
        /// </summary>
        private readonly IDDF2013MatrixCalc _calc = new DDF2013MatrixCalc();

        [Fact]
        public void DepthAtAGridPointIsTheGridValue()
        {
            Assert.Equal(40.3, _calc.DepthFromMatrix(Grid(), 6, 10));
        }

        [Fact]
        public void DepthInterpolatesBetweenGridPoints()
        {
            var grid = Grid();
            // 20 years lies between the 10- and 30-year columns of the 6-hour row, 40.3 and 50.6.
            double inReturnPeriod = _calc.DepthFromMatrix(grid, 6, 20);
            Assert.InRange(inReturnPeriod, 40.3, 50.6);

            // 3 hours lies between the 2-hour row (27.4) and the 6-hour row (40.3) in the 10-year
            // column.
            double inDuration = _calc.DepthFromMatrix(grid, 3, 10);
            Assert.InRange(inDuration, 27.4, 40.3);

            // Interpolating on both axes must stay within the single-axis results around it.
            double inBoth = _calc.DepthFromMatrix(grid, 3, 20);
            Assert.InRange(inBoth, inDuration, _calc.DepthFromMatrix(grid, 6, 20));
            Assert.InRange(inBoth, _calc.DepthFromMatrix(grid, 2, 20), inReturnPeriod);
        }

        [Fact]
        public void DepthsOfDifferentDurationsOnTwoThreadsStayTheirOwn()
        {
            var grid = Grid();
            double[] durations = { 3, 8 };
            // Expected depths are computed on one thread first and serve as the reference.
            double[] expected = Array.ConvertAll(durations, d => _calc.DepthFromMatrix(grid, d, 10));
            int wrong = 0;
            var threads = Array.ConvertAll(new[] { 0, 1 }, i => new System.Threading.Thread(() =>
            {
                // Each thread has its own calculator but shares the grid; many repeats give
                // interleaving a chance to show.
                var calc = new DDF2013MatrixCalc();
                for (int n = 0; n < 100000; n++)
                    if (calc.DepthFromMatrix(grid, durations[i], 10) != expected[i])
                        System.Threading.Interlocked.Increment(ref wrong);
            }));
            Array.ForEach(threads, t => t.Start());
            Array.ForEach(threads, t => t.Join());
            Assert.Equal(0, wrong);
        }

        [Fact]
        public void ReturnPeriodAtAGridDurationInvertsTheDepth()
        {
            var grid = Grid();
            Assert.Equal(10, _calc.ReturnPeriodFromMatrix(grid, 6, 40.3, 0, 0));
            double depth = _calc.DepthFromMatrix(grid, 6, 20);
            // The depth read at 20 years inverts back to 20, to three decimal places.
            Assert.Equal(20, _calc.ReturnPeriodFromMatrix(grid, 6, depth, 0, 0), 3);
        }

        [Fact]
        public void ReturnPeriodBetweenDurationsInvertsTheDepth()
        {
            var grid = Grid();
            double depth = _calc.DepthFromMatrix(grid, 3, 10);
            Assert.Equal(10, _calc.ReturnPeriodFromMatrix(grid, 3, depth, 0, 0));
            // Two millimetres more than the 3-hour, 10-year depth must map to a period between 10
            // and 30 years.
            double between = _calc.ReturnPeriodFromMatrix(grid, 3, depth + 2, 0, 0);
            Assert.InRange(between, 10, 30);
        }

        [Fact]
        public void ReturnPeriodRefusesDepthsAndDurationsOutsideTheGrid()
        {
            var grid = Grid();
            // Assert.Throws needs the exact type. 70 exceeds the 6-hour maximum of 61.8, 200 is
            // above every 3-hour value, and 10 is below the 6-hour minimum of 25.2.
            Assert.Throws<RainfallDepthException>(() => _calc.ReturnPeriodFromMatrix(grid, 6, 70, 1, 2));
            Assert.Throws<RainfallDepthException>(() => _calc.ReturnPeriodFromMatrix(grid, 3, 200, 1, 2));
            Assert.Throws<RainfallDepthException>(() => _calc.ReturnPeriodFromMatrix(grid, 6, 10, 1, 2));
            // 0.5 hours is shorter than the first row (1 hour) and 30 hours is longer than the
            // last (24 hours); these raise the general RainfallException, not the depth one.
            var tooShort = Assert.Throws<RainfallException>(() => _calc.ReturnPeriodFromMatrix(grid, 0.5, 20, 1, 2));
            Assert.IsNotType<RainfallDepthException>(tooShort);
            Assert.Throws<RainfallException>(() => _calc.ReturnPeriodFromMatrix(grid, 30, 60, 1, 2));
        }
    }
}
