/*
 * Defines the contract for a time series: its kind and origin, its values held both as dated
 * SeriesValue entries and as a plain list of doubles, and its date range, interval, step and
 * duration. Values are read either by date or by position, with GetIndexOfDate linking the two.
 */
using System;
using System.Collections.Generic;

namespace Adapter
{
    public enum SeriesType
    {
        Rainfall,
        Flow,
        AntecedentRainfall,
        Evaporation,
        SoilMoisture,
        WaterLevel
    }

    public enum SeriesDataOrigin
    {
        Observed, //!< Loaded from a file / via simulation
        Modelled, //!< Output of simulation
        Design    //!< series is a design series
    }

    /// <summary>
    /// CLSCompliant(true) has the compiler warn if a member exposes types, such as unsigned
    /// integers, that other CLS languages cannot consume.
    /// </summary>
    [CLSCompliant(true)]
    public interface ISeries
    {        
        SeriesDataOrigin Origin { get; }
        SeriesType SeriesType {get;}
        bool HasDateData { get; set; }
        double PeakValue { get; }
        double TotalValue { get; }
        List<SeriesValue> List { get; }
        List<double> ValueList { get; }

        string Name { get; set; }
        string SeriesComment { get; set; }

        DateTime StartDate { get; set; }
        DateTime EndDate { get; set; }
        int Interval { get; set; }

        //Timestep and duration are in hours
        double Timestep { get; set; }
        double Duration { get; set; }

        void PopulateDataSeriesFrom(List<double> valueList);
        int GetIndexOfDate(DateTime dt);
        double GetDataValue(DateTime dt);
        double GetDataValue(int index);
        void Truncate(int lastIndex);
    }
}
