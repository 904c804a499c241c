/*
 * Contract for one location's depth-duration-frequency grid: return periods, depths keyed by
 * duration, outlet coordinates, land mass and an error message.
 */
using System.Collections.Generic;
namespace DDF2013
{
    public interface IRainfallDataSet
    {
        double[] ReturnPeriods { get; set; }
        SortedDictionary<double, double[]> Depths { get; set; }
        int OutletX { get; set; }
        int OutletY { get; set; }
        int LandMass { get; set; }
        string ErrorMessage { get; set; }
        bool HasErrors();
    }
}
