/*
 * Rounding helpers on double: to significant digits, or cut or raised at a decimal place.
 */
using System;

namespace Adapter.extensions
{
    public static class DoubleExtensions
    {
        /// <summary>
        /// Zero returns early since Log10(0) is negative infinity; 1234.5 with 2 digits gives scale
        /// 10000, 0.12345 rounds to 0.12, result 1200.
        /// </summary>
        public static double RoundToSignificantDigits(this double d, int digits) {

            if (d == 0)
                return 0;

            double scale = Math.Pow(10, Math.Floor(Math.Log10(Math.Abs(d))) + 1);
            return scale * Math.Round(d / scale, digits, MidpointRounding.AwayFromZero);
        }
        
        
        /// <summary>
        /// Drops digits toward zero: 2.789 gives 2.78, -2.789 gives -2.78.
        /// </summary>
        public static double Truncate(this double value, int decimals)
        {
            double divisor = Math.Pow(10, decimals);
            return Math.Truncate(divisor * value) / divisor;
        }        
        
        /// <summary>
        /// Raises toward positive infinity: 2.781 gives 2.79.
        /// </summary>
        public static double CeilingToDecimalPlaces(this double value, int decimals)
        {
            double divisor = Math.Pow(10, decimals);
            return Math.Ceiling(value * divisor) / divisor;
        }
    
    }
}
