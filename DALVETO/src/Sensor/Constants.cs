using System;
using DALVETO.Sensor;

namespace DALVETO.Sensor
{
    /// <summary>
    /// Enumeration of the measurement that can be made with a power sensor.
    /// </summary>
    public enum Measurement
    {
        /// <summary>
        /// No measurement is set.
        /// </summary>
        [System.ComponentModel.Description("")]
        None,

        /// <summary>
        /// The sensors temerature measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("Temperature.Text")]
        [LocalizableDescriptionAttribute("Temperature.ShortText")]
        Temperature,

        /// <summary>
        /// The average forward power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("FowardAverage.ShortText")]
        [LocalizableDescriptionAttribute("FowardAverage.Text")]
        ForwardAverage,

        /// <summary>
        /// The average reflected power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("ReflectedAverage.Text")]
        [LocalizableDescriptionAttribute("ReflectedAverage.ShortText")]
        ReflectedAverage,

        /// <summary>
        /// The positive peak power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("PositivePeak.Text")]
        [LocalizableDescriptionAttribute("PositivePeak.ShortText")]
        PositivePeak,

        /// <summary>
        /// The negative peak power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("NegativePeak.Text")]
        [LocalizableDescriptionAttribute("NegativePeak.ShortText")]
        NegativePeak,

        /// <summary>
        /// The instantaneous peak power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("ForwardPeak.Text")]
        [LocalizableDescriptionAttribute("ForwardPeak.ShortText")]
        Peak,

        /// <summary>
        /// The average peak power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("ForwardPeakAverage.ShortText")]
        [LocalizableDescriptionAttribute("ForwardPeakAverage.Text")]
        PeakAverage,

        /// <summary>
        /// The burst power measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("Burst.Text")]
        Burst,

        /// <summary>
        /// The crest factor measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("CrestFactor.ShortText")]
        [LocalizableDescriptionAttribute("CrestFactor.Text")]
        Crest,

        /// <summary>
        /// The complementary cumulative distribution function (CCDF) measurement.
        /// </summary>
        [LocalizableDescriptionAttribute("CCDF.Text")]
        CCDF,

        /// <summary>
        /// The duty cycle mode.
        /// </summary>
        [LocalizableDescriptionAttribute("DutyCycle.Text")]
        DutyCycle,
        
        /// <summary>
        /// The filter mode.
        /// </summary>
        [LocalizableDescriptionAttribute("Filter.Text")]
        Filter,
        
        /// <summary>
        /// The match mode.
        /// </summary>
        [LocalizableDescriptionAttribute("Match.Text")]
        Match,

        /// <summary>
        /// The voltage standing wave ration (VSWR) measurement.  
        /// Valid for match mode only
        /// </summary>
        [LocalizableDescriptionAttribute("VSWR.Text")]
        VSWR,

        /// <summary>
        /// The return loss measurement.  
        /// Valid for match mode only
        /// </summary>
        [LocalizableDescriptionAttribute("ReturnLoss.ShortText")]
        [LocalizableDescriptionAttribute("ReturnLoss.Text")]
        ReturnLoss,

        /// <summary>
        /// The reflection coefficient (rho) measurement.
        /// Valid for match mode only
        /// </summary>
        [LocalizableDescriptionAttribute("Rho.Text")]
        Rho,

        /// <summary>
        /// The match efficiency measurement.
        /// Valid for match mode only
        /// </summary>
        [LocalizableDescriptionAttribute("MatchEfficiency.Text")]
        MatchEfficiency,

        /// <summary>
        /// The reflected percentage measurement.
        /// Valid for match mode only
        /// </summary>
        [LocalizableDescriptionAttribute("ReflectedPercentage.Text")]
        ReflectedPercentage,
	}

    /// <summary>
    /// Enumeration of the measurement units.
    /// </summary>
    public enum MeasurementUnits
    {
        /// <summary>
        /// No unit is set.
        /// </summary>
        [System.ComponentModel.Description("")]
        None,

        /// <summary>
        /// Micro-watts units.
        /// </summary>
        [System.ComponentModel.Description("uW")]
        MicroWatts,

        /// <summary>
        /// Milli-watts units.
        /// </summary>
        [System.ComponentModel.Description("mW")]
        MilliWatts,

        /// <summary>
        /// Watts units.
        /// </summary>
        [System.ComponentModel.Description("W")]
        Watts,

        /// <summary>
        /// Kilo-watts units.
        /// </summary>
        [System.ComponentModel.Description("kW")]
        KiloWatts,

        /// <summary>
        /// Decibel-milli-watts units.
        /// </summary>
        [System.ComponentModel.Description("dBm")]
        DecibelMilliWatts,

        /// <summary>
        /// Decibel units.
        /// </summary>
        [System.ComponentModel.Description("dB")]
        Decibel,

        /// <summary>
        /// Percentage units.
        /// </summary>
        [System.ComponentModel.Description("%")]
        Percentage,

        /// <summary>
        /// Celsius units.
        /// </summary>
        [System.ComponentModel.Description("deg C")]
        Celcius,

        /// <summary>
        /// Kilo-hertz units.
        /// </summary>
        [System.ComponentModel.Description("kHz")]
        KiloHertz,
    }

    /// <summary>
    /// Enumeration of the available range modes.
    /// </summary>
    public enum MeterRange
    {
        /// <summary>
        /// Enables automatic ranging.
        /// </summary>
        [LocalizableDescription("Auto.Text")]
        Auto,

        /// <summary>
        /// Enabes full ranging.
        /// </summary>
        [LocalizableDescription("Full.Text")]
        Full,
    }

    /// <summary>
    /// Enumeration of measurement configuration property names.
    /// </summary>
    public enum SessionPropertyName
    {
        /// <summary>
        /// The friendly name of the session.
        /// </summary>
        SessionName,

        /// <summary>
        /// The current measurement.
        /// </summary>
        [LocalizableDescription("Measurement.Text")]
        Measurement,

        /// <summary>
        /// The match measurement (Rho, VSWR, etc).
        /// </summary>
        [LocalizableDescription("MatchMeasurement.Text")]
        MatchMeasurement,

        /// <summary>
        /// The measurement units.
        /// </summary>
        [LocalizableDescription("Units.Text")]
        Units,

        /// <summary>
        /// The state of the forward/reflected scale.
        /// </summary>
        [LocalizableDescription("FowardReflectedScaleRatioEnabled.Text")]
        FowardReflectedScaleRatioEnabled,

        /// <summary>
        /// The status of the smoothing.
        /// </summary>
        [LocalizableDescription("SmoothingEnabled.Text")]
        SmoothingEnabled,

        /// <summary>
        /// The smoothing sample count.
        /// </summary>
        [LocalizableDescription("SmoothingSampleCount.Text")]
        SmoothingSampleCount,

        /// <summary>
        /// The state of the relative measurements.
        /// </summary>
        [LocalizableDescription("RelativeReferenceEnabled.Text")]
        RelativeReferenceEnabled,

        /// <summary>
        /// The value of the relative reference.
        /// </summary>
        [LocalizableDescription("RelativeReference.Text")]
        RelativeReference,

        /// <summary>
        /// The status of logging.
        /// </summary>
        [LocalizableDescription("LoggingEnabled.Text")]
        LoggingEnabled,

        /// <summary>
        /// The logging sampling interval.
        /// </summary>
        [LocalizableDescription("LoggingSamplingInterval.Text")]
        LoggingSamplingInterval,

        /// <summary>
        /// The log file format (CSV or XLS).
        /// </summary>
        [LocalizableDescription("LoggingFormat.Text")]
        LoggingFormat,

        /// <summary>
        /// The log file trigger measurement (ie- average).
        /// </summary>
        [LocalizableDescription("LoggingTriggerMeasurement.Text")]
        LoggingTriggerMeasurement,

        /// <summary>
        /// The logging trigger measurement value.
        /// </summary>
        [LocalizableDescription("LoggingTriggerValue.Text")]
        LoggingTriggerValue,

        /// <summary>
        /// The log file trigger event (ie- below limit).
        /// </summary>
        [LocalizableDescription("LoggingEvent.Text")]
        LoggingEvent,

        /// <summary>
        /// TDuty cycle percentage
        /// </summary>
        [LocalizableDescription("DutyCycle.Text")]
        DutyCycle,

        /// <summary>
        /// The filter setting of the session. Its display text comes from the "Filter.Text"
        /// resource key, the same key that Measurement.Filter uses, so changing that resource entry
        /// changes both labels. No explicit value is assigned, so its number comes from its
        /// position in this enumeration. Inserting, removing or reordering members above it shifts
        /// the number of this member and of every member after it.
        /// </summary>
        [LocalizableDescription("Filter.Text")]
        Filter,

        /// <summary>
        /// Input power loss offset.
        /// </summary>
        [LocalizableDescription("InputOffset.Text")]
        [LocalizableDescription("InputOffset.ShortText")]
        InputOffset,
        

        /// <summary>
        /// The measurement range.
        /// </summary>
        [LocalizableDescription("Range.Text")]
        Range,

        /// <summary>
        /// Measurement match attenuation.
        /// </summary>
        [LocalizableDescription("MatchOffset.ShortText")]
        [LocalizableDescription("MatchOffset.Text")]
        MatchOffset,

        /// <summary>
        /// CCDF probability in parts per hundred.
        /// </summary>
        [LocalizableDescription("CCDFLimit.Text")]
        CCDFLimit,

        /// <summary>
        /// Measurement element.
        /// </summary>
        [LocalizableDescription("Element.Text")]
        Element,

        /// <summary>
        /// Forward scale ratio
        /// </summary>
        [LocalizableDescription("ForwardScale.ShortText")]
        [LocalizableDescription("ForwardScale.Text")]
        ForwardScale,

        /// <summary>
        /// Reflected scale ratio
        /// </summary>
        [LocalizableDescription("ReflectedScale.Text")]
        [LocalizableDescription("ReflectedScale.ShortText")]
        ReflectedScale,
    }

    /// <summary>
    /// The program's constants (DALVETO.UI.Constants), named in this namespace.
    /// </summary>
    public class Constants : DALVETO.UI.Constants
    {
    }
}
