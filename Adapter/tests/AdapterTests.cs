/*
 * Checks the Adapter project's small helpers with xUnit facts: the factory methods of the loss and
 * routing model outputs, the serialization, equality and text form of SeriesValue, and the
 * extension methods on doubles and lists. Each fact builds its own inputs, so the facts share no
 * state and may run in any order. The assertions fix behavior that callers rely on: zero-filled
 * lists match the input length, stored lists are the caller's own, equality is exact, and list
 * extensions leave their inputs unchanged.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using Adapter;
using Adapter.extensions;
using Xunit;

namespace Adapter.Tests
{
    public class ModelOutputsTests
    {
        [Fact]
        public void FactoriesFillZeroListsAsLongAsTheInput()
        {
            var urban = new List<double> { 1, 2, 3 };
            var rural = new List<double> { 4, 5, 6 };

            // All three middle lists are empty, yet SewerLoss holds three zeros, so its length
            // follows the three-element urban and rural lists. The last argument becomes
            // RemainingDepressionStorage.
            var water = LossModelOutputs.ForWaterBalance(urban, rural, new List<double>(), new List<double>(), new List<double>(), 2.5);
            Assert.Equal(new List<double> { 0, 0, 0 }, water.SewerLoss);
            Assert.Equal(2.5, water.RemainingDepressionStorage);

            var legacy = LossModelOutputs.For22Legacy(urban, rural);
            Assert.Equal(new List<double> { 0, 0, 0 }, legacy.PerviousNetRain);
            Assert.Equal(new List<double> { 0, 0, 0 }, legacy.SewerLoss);
            Assert.Equal(new List<double> { 0, 0, 0 }, legacy.DepressionOverflow);
            // The legacy output leaves ImperviousNetRain null rather than zero-filled, so readers
            // of such outputs must handle null.
            Assert.Null(legacy.ImperviousNetRain);

            var forRural = RoutingModelOutputs.ForRural(rural);
            Assert.Equal(new List<double> { 0, 0, 0 }, forRural.UrbanRunoff);
            // The rural factory gives an empty baseflow list rather than a zero-filled one.
            Assert.Empty(forRural.PerviousRunoffForBaseflow);

            var forUrban = RoutingModelOutputs.ForUrban(urban, rural, rural, urban);
            // Assert.Same checks identity: ForUrban keeps the passed lists themselves, so later
            // edits to urban or rural show through the output.
            Assert.Same(urban, forUrban.UrbanRunoff);
            Assert.Same(rural, forUrban.PerviousRunoffForBaseflow);
        }
    }

    public class SeriesValueTests
    {
        /// <summary>
        /// Exists only to show that Equals rejects a subclass instance even when its date and value
        /// match.
        /// </summary>
        private class DerivedValue : SeriesValue { }

        [Fact]
        public void RoundTripsAsDataContractUnderTheProjectNamespace()
        {
            var value = new SeriesValue { DateTime = new DateTime(2020, 1, 2, 3, 0, 0), Value = 2.5 };
            var serializer = new DataContractSerializer(typeof(SeriesValue));
            using (var stream = new MemoryStream())
            {
                serializer.WriteObject(stream, value);
                // Writing leaves the stream at its end; it is rewound to read the XML text and
                // again before deserializing.
                stream.Position = 0;
                // The XML must carry Constants.NAMESPACE, tying the contract to the project
                // namespace.
                Assert.Contains(Constants.NAMESPACE, new StreamReader(stream).ReadToEnd());
                stream.Position = 0;
                var read = (SeriesValue)serializer.ReadObject(stream);
                Assert.Equal(value, read);
            }
        }

        [Fact]
        public void EqualityComparesDateValueAndExactType()
        {
            var date = new DateTime(2020, 1, 2);
            var value = new SeriesValue { DateTime = date, Value = 1 };
            Assert.Equal(value, new SeriesValue { DateTime = date, Value = 1 });
            Assert.Equal(value.GetHashCode(), new SeriesValue { DateTime = date, Value = 1 }.GetHashCode());
            // A difference of 0.0000001 already breaks equality, so values compare exactly, with
            // no tolerance.
            Assert.NotEqual(value, new SeriesValue { DateTime = date, Value = 1.0000001 });
            Assert.NotEqual(value, new SeriesValue { DateTime = date.AddHours(1), Value = 1 });
            // Same date and value, but a different runtime type, so Equals returns false.
            Assert.False(value.Equals(new DerivedValue { DateTime = date, Value = 1 }));
            Assert.False(value.Equals(null));
        }

        [Fact]
        public void ToStringUsesTheGridFormat()
        {
            // ToString renders only Value, in Precision.GRID_AND_REPORT_FORMAT; for 1 that gives
            // the same text as "0.000".
            Assert.Equal(2.5.ToString(Precision.GRID_AND_REPORT_FORMAT), new SeriesValue { Value = 2.5 }.ToString());
            Assert.Equal(1.0.ToString("0.000"), new SeriesValue { Value = 1 }.ToString());
        }
    }

    public class ExtensionsTests
    {
        [Fact]
        public void RoundToSignificantDigits()
        {
            // The third argument is the comparison precision. 1234 keeps two significant digits as
            // 1200; -0.004567 keeps its sign and becomes -0.0046.
            Assert.Equal(1200, 1234.0.RoundToSignificantDigits(2), 9);
            Assert.Equal(-0.0046, (-0.004567).RoundToSignificantDigits(2), 12);
            Assert.Equal(0, 0.0.RoundToSignificantDigits(2));
        }

        [Fact]
        public void TruncateDropsTowardZeroAndCeilingRoundsUp()
        {
            // Truncate moves toward zero for both signs, while CeilingToDecimalPlaces moves toward
            // positive infinity: 1.231 goes up to 1.24, but -1.239 goes to -1.23.
            Assert.Equal(1.23, 1.239.Truncate(2), 12);
            Assert.Equal(-1.23, (-1.239).Truncate(2), 12);
            Assert.Equal(1.24, 1.231.CeilingToDecimalPlaces(2), 12);
            Assert.Equal(-1.23, (-1.239).CeilingToDecimalPlaces(2), 12);
        }

        [Fact]
        public void SummedWithPadsTheShorterListAndKeepsBothInputs()
        {
            var left = new List<double> { 1, 2 };
            var right = new List<double> { 3 };
            // {1,2} plus {3} gives {4,2}: the shorter list counts as zero past its end, and
            // operand order does not matter.
            Assert.Equal(new List<double> { 4, 2 }, left.SummedWith(right));
            Assert.Equal(new List<double> { 4, 2 }, right.SummedWith(left));
            // Both inputs are unchanged, so SummedWith returns a new list.
            Assert.Equal(new List<double> { 1, 2 }, left);
            Assert.Equal(new List<double> { 3 }, right);
        }

        [Fact]
        public void ZeroedFillsToTheCapacity()
        {
            // Capacity is 4 but Count is 1; Zeroed yields four zeros, so its length follows
            // Capacity.
            var list = new List<double>(4) { 7 };
            Assert.Equal(new List<double> { 0, 0, 0, 0 }, list.Zeroed());
        }
    }
}
