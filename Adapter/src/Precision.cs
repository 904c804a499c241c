/*
 * Shared .NET numeric format strings and a digit count for display.
 */
namespace Adapter
{
    public class Precision
    {
        //Used when displaying values in textboxes
        public const string PARAMETER_STD_PRECISION_FMT = "0.###";
        public const string PARAMETER_HIGH_PRECISION_FMT = "0.#####";
        public const string PARAMETER_VERY_HIGH_PRECISION_FMT = "0.########";   

        public const string TIME_AS_HOURS_FMT = "R";

        public const int GRAPH_AXIS_SIGNIFICANT_DIGITS = 2;

        public const string GRID_AND_REPORT_FORMAT = "0.000";
        public const string GRID_AND_REPORT_FORMAT_PLOTSCALE = "0.0000";
        /// <summary>
        /// G3 keeps three significant digits and switches to exponent form once the exponent
        /// reaches three, so 1234.5 gives 1.23E+03.
        /// </summary>
        public const string GRID_AND_REPORT_FORMAT_PLOTSCALE_FLOW = "G3";                 
    }   
}
