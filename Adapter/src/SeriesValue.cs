/*
 * One dated value of a series, marked for runtime serialization and as a data contract, compared
 * by value rather than by reference.
 */
using System;
using System.Runtime.Serialization;

namespace Adapter
{
    [Serializable]
    [DataContract(Namespace = Constants.NAMESPACE)]
    public class SeriesValue
    {
        private double _value;
        private DateTime _dateTime;

        public override string ToString()
        {
            // Three decimals under the current culture, so 2.5 shows as 2.500.
            return Value.ToString(Precision.GRID_AND_REPORT_FORMAT);
        }

        [DataMember(Name = "DateTime")]
        public DateTime DateTime
        {
            get { return _dateTime; }
            set { _dateTime = value; }
        }

        [DataMember(Name = "Value")]
        public double Value
        {
            get { return _value; }
            set { _value = value; }
        }

        /// <summary>
        /// Entries match only when both date and value are equal; double.Equals treats NaN as equal
        /// to NaN.
        /// </summary>
        protected bool Equals(SeriesValue other)
        {
            return DateTime.Equals(other.DateTime) && Value.Equals(other.Value);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj))
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            if (obj.GetType() != GetType())
            {
                return false;
            }
            return Equals((SeriesValue) obj);
        }

        public override int GetHashCode()
        {
            // Uses the same two fields as Equals, so equal entries hash alike; the 397 multiplier
            // spreads the date hash before the XOR.
            return (DateTime.GetHashCode() * 397) ^ Value.GetHashCode();
        }
    }
}
