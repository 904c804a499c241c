namespace DDF2013
{
    /// <summary>
    /// Lookups in both directions on a depth-duration-frequency grid.
    /// </summary>
    public interface IDDF2013MatrixCalc
    {
        /// <summary>
        /// Look up a depth from the matrix of depth-duration-frequency values
        /// </summary>
        /// <param name="matrix"></param>
        /// <param name="durationHours"></param>
        /// <param name="returnPeriodYears"></param>
        /// <returns></returns>
        double DepthFromMatrix(IRainfallDataSet matrix, double durationHours, double returnPeriodYears);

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
        double ReturnPeriodFromMatrix(IRainfallDataSet results, double durationHours, double depth, int outletX, int outletY);
    }
}
