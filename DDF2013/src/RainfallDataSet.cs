/*
 * Plain property holder for the rainfall data set contract; its only logic is the error check,
 * which treats a null or empty message as no error.
 */
using System.Collections.Generic;
namespace DDF2013
{

    public class RainfallDataSet : IRainfallDataSet
    {
        public double[] ReturnPeriods
        {
            get;
            set;
        }

        /// <summary>
        /// SortedDictionary keeps the duration keys ascending, so the key arrays read from it come
        /// out in order.
        /// </summary>
        public SortedDictionary<double, double[]> Depths
        {
            get;
            set;
        }

        public int OutletX
        {
            get;
            set;
        }

        public int OutletY
        {
            get;
            set;
        }

        public int LandMass
        {
            get;
            set;
        }

        public string ErrorMessage
        {
            get;
            set;
        }

        public bool HasErrors()
        {
            return !string.IsNullOrEmpty(ErrorMessage);
        }
    }
}
